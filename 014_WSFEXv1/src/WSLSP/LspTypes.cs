namespace WSLSP {
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class GenerarAjusteSolicitud {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public TipoAjuste tipoAjuste { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType="date")]
        public System.DateTime fechaComprobante { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public EmisorAjusteSolicitud emisor { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("itemDetalleAjusteLiquidacion", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public ItemDetalleAjusteSolicitud[] itemDetalleAjusteLiquidacion { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public AjusteFinancieroSolicitud ajusteFinanciero { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string datosAdicionales { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ConsultarLiquidacionPorNroComprobanteSolicitud {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int puntoVenta { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public short tipoComprobante { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int nroComprobante { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ItemDetalleLiquidacionRespuesta {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int nroItem { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool nroItemSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long cuitCliente { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cuitClienteSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int codCategoria { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool codCategoriaSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int cantidad { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cantidadSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int cantidadCabezas { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cantidadCabezasSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public Raza raza { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int tipoLiquidacion { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tipoLiquidacionSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal precioUnitario { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool precioUnitarioSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public float alicuotaIVA { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool alicuotaIVASpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string tipoIVANulo { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long nroTropa { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool nroTropaSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int cantidadKgVivo { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cantidadKgVivoSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int cantidadPorCorte { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cantidadPorCorteSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal precioRecupero { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool precioRecuperoSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int codCorte { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool codCorteSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string unidadMedida { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal importeBruto { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool importeBrutoSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal importeIVA { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool importeIVASpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal promedioKgVivo { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool promedioKgVivoSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal promedioUM { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool promedioUMSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal rinde { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool rindeSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal precioKgVivo { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool precioKgVivoSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal importeTotal { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool importeTotalSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("liquidacionCompraAsociada", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public LiquidacionCompraAsociada[] liquidacionCompraAsociada { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class Raza {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public short codRaza { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string detalle { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class DTERespuesta {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string nroDTE { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string nroRenspa { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class GuiaRespuesta {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string nroGuia { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class FrigorificoRespuesta {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long cuit { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cuitSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string razonSocial { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int nroPlanta { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool nroPlantaSpecified { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class DatosLiquidacionRespuesta {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType="date")]
        public System.DateTime fechaComprobante { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool fechaComprobanteSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType="date")]
        public System.DateTime fechaOperacion { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool fechaOperacionSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string lugarRealizacion { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int codMotivo { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool codMotivoSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType="date")]
        public System.DateTime fechaRecepcion { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool fechaRecepcionSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType="date")]
        public System.DateTime fechaFaena { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool fechaFaenaSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public FrigorificoRespuesta frigorifico { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ReceptorRespuesta {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long cuit { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cuitSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string nombre { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int codCaracter { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool codCaracterSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string iibb { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType="date")]
        public System.DateTime fechaInicioActividades { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool fechaInicioActividadesSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string nroRenspa { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int nroRUCA { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool nroRUCASpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long cuitAutorizado { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cuitAutorizadoSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string nombreAutorizado { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string situacionIVA { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string domicilio { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string nombreLocalidad { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int codProvincia { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool codProvinciaSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int codigoPostal { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool codigoPostalSpecified { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ConsultarLocalidadesPorProvinciaRespuesta {
        
        [System.Xml.Serialization.XmlElementAttribute("localidad", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public CodigoDescripcion[] localidad { get; set; }
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("error", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public CodigoDescripcion[] errores { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public Metadata metadata { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ConsultarLocalidadesPorProvinciaSolicitud {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public short codProvincia { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ConsultarProvinciasRespuesta {
        
        [System.Xml.Serialization.XmlElementAttribute("provincia", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public CodigoDescripcion[] provincia { get; set; }
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("error", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public CodigoDescripcion[] errores { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public Metadata metadata { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class Auth {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string token { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string sign { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long cuit { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class DummyResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public DummyRespuesta respuesta { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class GenerarAjusteAvicolaSolicitud {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public TipoAjuste tipoAjuste { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType="date")]
        public System.DateTime fechaComprobante { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public EmisorAjusteSolicitud emisor { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("itemDetalleAjusteLiquidacion", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public ItemDetalleAjusteAvicolaSolicitud[] itemDetalleAjusteLiquidacion { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("bonificacionesPenalizaciones", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public BonificacionPenalizacionAvicola[] bonificacionesPenalizaciones { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public AjusteFinancieroSolicitud ajusteFinanciero { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string datosAdicionales { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class EmisorAjusteSolicitud {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int puntoVenta { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int nroComprobante { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public ComprobanteAAjustar comprobanteAAjustar { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ComprobanteAAjustar {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public short tipoComprobante { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int puntoVenta { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int nroComprobante { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class BonificacionPenalizacionAvicola {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int codigo { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string detalle { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal importe { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class AjusteFinancieroSolicitud {
        
        [System.Xml.Serialization.XmlElementAttribute("gasto", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public GastoSolicitud[] gasto { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("tributo", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public TributoSolicitud[] tributo { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class GastoSolicitud {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public short codGasto { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string descripcion { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal baseImponible { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool baseImponibleSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal alicuota { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool alicuotaSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal importe { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool importeSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal alicuotaIVA { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool alicuotaIVASpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public TipoIVANulo tipoIVANulo { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tipoIVANuloSpecified { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class TributoSolicitud {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public short codTributo { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string descripcion { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal baseImponible { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool baseImponibleSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal alicuota { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool alicuotaSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal importe { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool importeSpecified { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ResultadoProductivoAvicolaRespuesta {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int bbIngresados { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool bbIngresadosSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int cantidadCabezasAvesVivasSalidas { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cantidadCabezasAvesVivasSalidasSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int cantidadKilosAvesVivasSalidas { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cantidadKilosAvesVivasSalidasSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal pesoPromedio { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool pesoPromedioSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int cantidadCabezasAvesFaenadas { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cantidadCabezasAvesFaenadasSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int cantidadKilosAvesFaenadas { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cantidadKilosAvesFaenadasSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int cantidadCabezasMortandad { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cantidadCabezasMortandadSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal porcentajeMortandad { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool porcentajeMortandadSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int edad { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool edadSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int diferenciaAves { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool diferenciaAvesSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal porcentajeDiferenciaAves { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool porcentajeDiferenciaAvesSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int kilosConsumoAlimentoBalanceado { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool kilosConsumoAlimentoBalanceadoSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal conversion { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool conversionSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal fep { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool fepSpecified { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class EmisorSolicitud {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int puntoVenta { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public short tipoComprobante { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int nroComprobante { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public short codCaracter { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType="date")]
        public System.DateTime fechaInicioActividades { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string iibb { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long nroRUCA { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool nroRUCASpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string nroRenspa { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long cuitAutorizado { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cuitAutorizadoSpecified { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class GenerarLiquidacionSolicitud {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public short codOperacion { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public EmisorSolicitud emisor { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public ReceptorSolicitud receptor { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public DatosLiquidacionSolicitud datosLiquidacion { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("guia", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public GuiaSolicitud[] guia { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("dte", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public DTESolicitud[] dte { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("remito", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public RemitoSolicitud[] remito { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("itemDetalleLiquidacion", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public ItemDetalleLiquidacionSolicitud[] itemDetalleLiquidacion { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("gasto", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public GastoSolicitud[] gasto { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("tributo", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public TributoSolicitud[] tributo { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string datosAdicionales { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ConsultarTributosRespuesta {
        
        [System.Xml.Serialization.XmlElementAttribute("tributo", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public CodigoDescripcion[] tributo { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("tributoPorcino", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public CodigoDescripcion[] tributoPorcino { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("tributoAvicola", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public CodigoDescripcion[] tributoAvicola { get; set; }
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("error", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public CodigoDescripcion[] errores { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public Metadata metadata { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ConsultarGastosRespuesta {
        
        [System.Xml.Serialization.XmlElementAttribute("gasto", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public CodigoDescripcion[] gasto { get; set; }
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("error", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public CodigoDescripcion[] errores { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public Metadata metadata { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ConsultarCortesRespuesta {
        
        [System.Xml.Serialization.XmlElementAttribute("corte", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public CodigoDescripcion[] corte { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("cortePorcino", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public CodigoDescripcion[] cortePorcino { get; set; }
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("error", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public CodigoDescripcion[] errores { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public Metadata metadata { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ConsultarRazasRespuesta {
        
        [System.Xml.Serialization.XmlElementAttribute("raza", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public CodigoDescripcion[] raza { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("razaPorcina", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public CodigoDescripcion[] razaPorcina { get; set; }
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("error", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public CodigoDescripcion[] errores { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public Metadata metadata { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ConsultarMotivosRespuesta {
        
        [System.Xml.Serialization.XmlElementAttribute("motivo", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public CodigoDescripcion[] motivo { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("motivoPorcino", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public CodigoDescripcion[] motivoPorcino { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("motivoAvicola", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public CodigoDescripcion[] motivoAvicola { get; set; }
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("error", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public CodigoDescripcion[] errores { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public Metadata metadata { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ConsultarCategoriasPorMotivoSolicitud {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int especie { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public short motivo { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ConsultarCategoriasRespuesta {
        
        [System.Xml.Serialization.XmlElementAttribute("categoria", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public CodigoDescripcion[] categoria { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("categoriaPorcina", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public CodigoDescripcion[] categoriaPorcina { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("categoriaAvicola", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public CodigoDescripcion[] categoriaAvicola { get; set; }
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("error", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public CodigoDescripcion[] errores { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public Metadata metadata { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ConsultarCaracteresParticipanteRespuesta {
        
        [System.Xml.Serialization.XmlElementAttribute("caracter", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public CodigoDescripcion[] caracter { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("caracterPorcino", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public CodigoDescripcion[] caracterPorcino { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("caracterAvicola", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public CodigoDescripcion[] caracterAvicola { get; set; }
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("error", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public CodigoDescripcion[] errores { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public Metadata metadata { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ConsultarTiposLiquidacionRespuesta {
        
        [System.Xml.Serialization.XmlElementAttribute("tipoLiquidacion", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public CodigoDescripcion[] tipoLiquidacion { get; set; }
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("error", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public CodigoDescripcion[] errores { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public Metadata metadata { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ConsultarTiposComprobanteRespuesta {
        
        [System.Xml.Serialization.XmlElementAttribute("tipoComprobante", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public CodigoDescripcion[] tipoComprobante { get; set; }
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("error", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public CodigoDescripcion[] errores { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public Metadata metadata { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ConsultarOperacionesRespuesta {
        
        [System.Xml.Serialization.XmlElementAttribute("operacion", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public CodigoDescripcion[] operacion { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("operacionPorcina", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public CodigoDescripcion[] operacionPorcina { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("operacionAvicola", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public CodigoDescripcion[] operacionAvicola { get; set; }
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("error", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public CodigoDescripcion[] errores { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public Metadata metadata { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ConsultarUltNroComprobantePorPtoVtaRespuesta {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long nroComprobante { get; set; }
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("error", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public CodigoDescripcion[] errores { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public Metadata metadata { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ConsultarUltNroComprobantePorPtoVtaSolicitud {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int puntoVenta { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public short tipoComprobante { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ConsultarPuntosVentaRespuesta {
        
        [System.Xml.Serialization.XmlElementAttribute("puntoVenta", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public CodigoDescripcion[] puntoVenta { get; set; }
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("error", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public CodigoDescripcion[] errores { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public Metadata metadata { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ItemDetalleLiquidacionAvicolaSolicitud {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long cuitCliente { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cuitClienteSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public short tipoLiquidacion { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long codCategoria { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool codCategoriaSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int cantidad { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int cantidadCabezas { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cantidadCabezasSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int cantidadKgVivo { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cantidadKgVivoSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public short tipoCarneAviar { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tipoCarneAviarSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal precioUnitario { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal alicuotaIVA { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool alicuotaIVASpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("liquidacionCompraAsociada", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public LiquidacionCompraAsociada[] liquidacionCompraAsociada { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class DTEAvicolaSolicitud {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public TipoDTEAvicola tipoDTE { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string nroDTE { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class CondicionVentaSolicitud {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int codigo { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string detalle { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class DatosLiquidacionAvicolaSolicitud {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType="date")]
        public System.DateTime fechaComprobante { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType="date")]
        public System.DateTime fechaOperacion { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public short codMotivo { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public DatosGranjaAvicola granja { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("condicionVenta", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public CondicionVentaSolicitud[] condicionVenta { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ReceptorAvicolaSolicitud {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public short codCaracter { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public short tipoDoc { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long nroDoc { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string iibb { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string nombreApellido { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string domicilio { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string nombreLocalidad { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public short codProvincia { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool codProvinciaSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public short codigoPostal { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool codigoPostalSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long nroRUCA { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool nroRUCASpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string nroRenspa { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class EmisorAvicolaSolicitud {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int puntoVenta { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public short tipoComprobante { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int nroComprobante { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public short codCaracter { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType="date")]
        public System.DateTime fechaInicioActividades { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string iibb { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long nroRUCA { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool nroRUCASpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string nroRenspa { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class GenerarLiquidacionAvicolaSolicitud {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public short codOperacion { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public EmisorAvicolaSolicitud emisor { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public ReceptorAvicolaSolicitud receptor { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public DatosLiquidacionAvicolaSolicitud datosLiquidacion { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("dte", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public DTEAvicolaSolicitud[] dte { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("remito", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public RemitoSolicitud[] remito { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("itemDetalleLiquidacion", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public ItemDetalleLiquidacionAvicolaSolicitud[] itemDetalleLiquidacion { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public ResultadoProductivoAvicolaSolicitud resultadoProductivo { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("bonificacionesPenalizaciones", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public BonificacionPenalizacionAvicola[] bonificacionesPenalizaciones { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("gasto", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public GastoSolicitud[] gasto { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("tributo", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public TributoSolicitud[] tributo { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string datosAdicionales { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class RemitoSolicitud {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string nroRemito { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class TipoConceptoAvicolaRespuesta {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int codigo { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool codigoSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string tipo { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string descripcion { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ConsultarConceptosAvicolaRespuesta {
        
        [System.Xml.Serialization.XmlElementAttribute("concepto", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public TipoConceptoAvicolaRespuesta[] concepto { get; set; }
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("error", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public CodigoDescripcion[] errores { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public Metadata metadata { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class AjusteMonetarioSolicitud {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal precioUnitario { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal precioRecupero { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool precioRecuperoSpecified { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class AjusteFisicoSolicitud {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int cantidad { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int cantidadCabezas { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cantidadCabezasSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int cantidadKgVivo { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cantidadKgVivoSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int cantidadPorCorte { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cantidadPorCorteSpecified { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ItemDetalleAjusteSolicitud {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public short nroItemAjustar { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public AjusteFisicoSolicitud ajusteFisico { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public AjusteMonetarioSolicitud ajusteMonetario { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("ajusteCompraAsociada", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public LiquidacionCompraAsociada[] ajusteCompraAsociada { get; set; }
    }
    

    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace = "http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class GastoRespuesta {
        private int codGastoField;
        private bool codGastoFieldSpecified;
        private string descripcionField;
        private decimal baseImponibleField;
        private bool baseImponibleFieldSpecified;
        private float alicuotaField;
        private bool alicuotaFieldSpecified;
        private decimal importeField;
        private bool importeFieldSpecified;
        private float alicuotaIVAField;
        private bool alicuotaIVAFieldSpecified;
        private decimal importeIVAField;
        private bool importeIVAFieldSpecified;
        private string tipoIVANuloField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int codGasto {
            get {
                return this.codGastoField;
            }
            set {
                this.codGastoField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool codGastoSpecified {
            get {
                return this.codGastoFieldSpecified;
            }
            set {
                this.codGastoFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string descripcion {
            get {
                return this.descripcionField;
            }
            set {
                this.descripcionField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal baseImponible {
            get {
                return this.baseImponibleField;
            }
            set {
                this.baseImponibleField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool baseImponibleSpecified {
            get {
                return this.baseImponibleFieldSpecified;
            }
            set {
                this.baseImponibleFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public float alicuota {
            get {
                return this.alicuotaField;
            }
            set {
                this.alicuotaField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool alicuotaSpecified {
            get {
                return this.alicuotaFieldSpecified;
            }
            set {
                this.alicuotaFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal importe {
            get {
                return this.importeField;
            }
            set {
                this.importeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool importeSpecified {
            get {
                return this.importeFieldSpecified;
            }
            set {
                this.importeFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public float alicuotaIVA {
            get {
                return this.alicuotaIVAField;
            }
            set {
                this.alicuotaIVAField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool alicuotaIVASpecified {
            get {
                return this.alicuotaIVAFieldSpecified;
            }
            set {
                this.alicuotaIVAFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal importeIVA {
            get {
                return this.importeIVAField;
            }
            set {
                this.importeIVAField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool importeIVASpecified {
            get {
                return this.importeIVAFieldSpecified;
            }
            set {
                this.importeIVAFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string tipoIVANulo {
            get {
                return this.tipoIVANuloField;
            }
            set {
                this.tipoIVANuloField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class EmisorRespuesta {
        
        private int puntoVentaField;
        
        private bool puntoVentaFieldSpecified;
        
        private int tipoComprobanteField;
        
        private bool tipoComprobanteFieldSpecified;
        
        private int nroComprobanteField;
        
        private bool nroComprobanteFieldSpecified;
        
        private int codCaracterField;
        
        private bool codCaracterFieldSpecified;
        
        private System.DateTime fechaInicioActividadesField;
        
        private bool fechaInicioActividadesFieldSpecified;
        
        private string razonSocialField;
        
        private string iibbField;
        
        private string domicilioPuntoVentaField;
        
        private string situacionIVAField;
        
        private int nroRUCAField;
        
        private bool nroRUCAFieldSpecified;
        
        private string nroRenspaField;
        
        private long cuitAutorizadoField;
        
        private bool cuitAutorizadoFieldSpecified;
        
        private string nombreAutorizadoField;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int puntoVenta {
            get {
                return this.puntoVentaField;
            }
            set {
                this.puntoVentaField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool puntoVentaSpecified {
            get {
                return this.puntoVentaFieldSpecified;
            }
            set {
                this.puntoVentaFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int tipoComprobante {
            get {
                return this.tipoComprobanteField;
            }
            set {
                this.tipoComprobanteField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tipoComprobanteSpecified {
            get {
                return this.tipoComprobanteFieldSpecified;
            }
            set {
                this.tipoComprobanteFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int nroComprobante {
            get {
                return this.nroComprobanteField;
            }
            set {
                this.nroComprobanteField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool nroComprobanteSpecified {
            get {
                return this.nroComprobanteFieldSpecified;
            }
            set {
                this.nroComprobanteFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int codCaracter {
            get {
                return this.codCaracterField;
            }
            set {
                this.codCaracterField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool codCaracterSpecified {
            get {
                return this.codCaracterFieldSpecified;
            }
            set {
                this.codCaracterFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType="date")]
        public System.DateTime fechaInicioActividades {
            get {
                return this.fechaInicioActividadesField;
            }
            set {
                this.fechaInicioActividadesField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool fechaInicioActividadesSpecified {
            get {
                return this.fechaInicioActividadesFieldSpecified;
            }
            set {
                this.fechaInicioActividadesFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string razonSocial {
            get {
                return this.razonSocialField;
            }
            set {
                this.razonSocialField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string iibb {
            get {
                return this.iibbField;
            }
            set {
                this.iibbField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string domicilioPuntoVenta {
            get {
                return this.domicilioPuntoVentaField;
            }
            set {
                this.domicilioPuntoVentaField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string situacionIVA {
            get {
                return this.situacionIVAField;
            }
            set {
                this.situacionIVAField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int nroRUCA {
            get {
                return this.nroRUCAField;
            }
            set {
                this.nroRUCAField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool nroRUCASpecified {
            get {
                return this.nroRUCAFieldSpecified;
            }
            set {
                this.nroRUCAFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string nroRenspa {
            get {
                return this.nroRenspaField;
            }
            set {
                this.nroRenspaField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long cuitAutorizado {
            get {
                return this.cuitAutorizadoField;
            }
            set {
                this.cuitAutorizadoField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cuitAutorizadoSpecified {
            get {
                return this.cuitAutorizadoFieldSpecified;
            }
            set {
                this.cuitAutorizadoFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string nombreAutorizado {
            get {
                return this.nombreAutorizadoField;
            }
            set {
                this.nombreAutorizadoField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class AjusteRespuesta {
        
        private string tipoAjusteField;
        
        private string modoAjusteField;
        
        private ComprobanteAAjustar comprobanteAjustadoField;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string tipoAjuste {
            get {
                return this.tipoAjusteField;
            }
            set {
                this.tipoAjusteField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string modoAjuste {
            get {
                return this.modoAjusteField;
            }
            set {
                this.modoAjusteField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public ComprobanteAAjustar comprobanteAjustado {
            get {
                return this.comprobanteAjustadoField;
            }
            set {
                this.comprobanteAjustadoField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class CabeceraLiquidacionRespuesta {
        
        private int codOperacionField;
        
        private bool codOperacionFieldSpecified;
        
        private long caeField;
        
        private bool caeFieldSpecified;
        
        private System.DateTime fechaVencimientoCaeField;
        
        private bool fechaVencimientoCaeFieldSpecified;
        
        private string nroCodigoBarrasField;
        
        private System.DateTime fechaProcesoAFIPField;
        
        private bool fechaProcesoAFIPFieldSpecified;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int codOperacion {
            get {
                return this.codOperacionField;
            }
            set {
                this.codOperacionField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool codOperacionSpecified {
            get {
                return this.codOperacionFieldSpecified;
            }
            set {
                this.codOperacionFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long cae {
            get {
                return this.caeField;
            }
            set {
                this.caeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool caeSpecified {
            get {
                return this.caeFieldSpecified;
            }
            set {
                this.caeFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType="date")]
        public System.DateTime fechaVencimientoCae {
            get {
                return this.fechaVencimientoCaeField;
            }
            set {
                this.fechaVencimientoCaeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool fechaVencimientoCaeSpecified {
            get {
                return this.fechaVencimientoCaeFieldSpecified;
            }
            set {
                this.fechaVencimientoCaeFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string nroCodigoBarras {
            get {
                return this.nroCodigoBarrasField;
            }
            set {
                this.nroCodigoBarrasField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType="date")]
        public System.DateTime fechaProcesoAFIP {
            get {
                return this.fechaProcesoAFIPField;
            }
            set {
                this.fechaProcesoAFIPField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool fechaProcesoAFIPSpecified {
            get {
                return this.fechaProcesoAFIPFieldSpecified;
            }
            set {
                this.fechaProcesoAFIPFieldSpecified = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class LiquidacionDetalleRespuesta {
        
        private CabeceraLiquidacionRespuesta cabeceraField;
        
        private AjusteRespuesta ajusteField;
        
        private EmisorRespuesta emisorField;
        
        private ReceptorRespuesta receptorField;
        
        private DatosLiquidacionRespuesta datosLiquidacionField;
        
        private GuiaRespuesta[] guiaField;
        
        private DTERespuesta[] dteField;
        
        private ItemDetalleLiquidacionRespuesta[] itemDetalleLiquidacionField;
        
        private GastoRespuesta[] gastoField;
        
        private TributoRespuesta[] tributoField;
        
        private string datosAdicionalesField;
        
        private ResumenTotalesRespuesta resumenTotalesField;
        
        private byte[] pdfField;
        
        private CodigoDescripcion[] erroresField;
        
        private Metadata metadataField;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public CabeceraLiquidacionRespuesta cabecera {
            get {
                return this.cabeceraField;
            }
            set {
                this.cabeceraField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public AjusteRespuesta ajuste {
            get {
                return this.ajusteField;
            }
            set {
                this.ajusteField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public EmisorRespuesta emisor {
            get {
                return this.emisorField;
            }
            set {
                this.emisorField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public ReceptorRespuesta receptor {
            get {
                return this.receptorField;
            }
            set {
                this.receptorField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public DatosLiquidacionRespuesta datosLiquidacion {
            get {
                return this.datosLiquidacionField;
            }
            set {
                this.datosLiquidacionField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("guia", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public GuiaRespuesta[] guia {
            get {
                return this.guiaField;
            }
            set {
                this.guiaField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("dte", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public DTERespuesta[] dte {
            get {
                return this.dteField;
            }
            set {
                this.dteField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("itemDetalleLiquidacion", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public ItemDetalleLiquidacionRespuesta[] itemDetalleLiquidacion {
            get {
                return this.itemDetalleLiquidacionField;
            }
            set {
                this.itemDetalleLiquidacionField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("gasto", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public GastoRespuesta[] gasto {
            get {
                return this.gastoField;
            }
            set {
                this.gastoField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("tributo", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public TributoRespuesta[] tributo {
            get {
                return this.tributoField;
            }
            set {
                this.tributoField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string datosAdicionales {
            get {
                return this.datosAdicionalesField;
            }
            set {
                this.datosAdicionalesField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public ResumenTotalesRespuesta resumenTotales {
            get {
                return this.resumenTotalesField;
            }
            set {
                this.resumenTotalesField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType="base64Binary")]
        public byte[] pdf {
            get {
                return this.pdfField;
            }
            set {
                this.pdfField = value;
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("error", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public CodigoDescripcion[] errores {
            get {
                return this.erroresField;
            }
            set {
                this.erroresField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public Metadata metadata {
            get {
                return this.metadataField;
            }
            set {
                this.metadataField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class CodigoDescripcion {
        
        private string codigoField;
        
        private string descripcionField;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string codigo {
            get {
                return this.codigoField;
            }
            set {
                this.codigoField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string descripcion {
            get {
                return this.descripcionField;
            }
            set {
                this.descripcionField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class Metadata {
        
        private string servidorField;
        
        private System.DateTime fechaHoraField;
        
        private bool fechaHoraFieldSpecified;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string servidor {
            get {
                return this.servidorField;
            }
            set {
                this.servidorField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public System.DateTime fechaHora {
            get {
                return this.fechaHoraField;
            }
            set {
                this.fechaHoraField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool fechaHoraSpecified {
            get {
                return this.fechaHoraFieldSpecified;
            }
            set {
                this.fechaHoraFieldSpecified = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ItemDetalleLiquidacionSolicitud {
        
        private long cuitClienteField;
        
        private bool cuitClienteFieldSpecified;
        
        private long codCategoriaField;
        
        private short tipoLiquidacionField;
        
        private int cantidadField;
        
        private decimal precioUnitarioField;
        
        private decimal alicuotaIVAField;
        
        private bool alicuotaIVAFieldSpecified;
        
        private TipoIVANulo tipoIVANuloField;
        
        private bool tipoIVANuloFieldSpecified;
        
        private int cantidadCabezasField;
        
        private bool cantidadCabezasFieldSpecified;
        
        private Raza razaField;
        
        private long nroTropaField;
        
        private bool nroTropaFieldSpecified;
        
        private short codCorteField;
        
        private bool codCorteFieldSpecified;
        
        private int cantidadKgVivoField;
        
        private bool cantidadKgVivoFieldSpecified;
        
        private decimal precioRecuperoField;
        
        private bool precioRecuperoFieldSpecified;
        
        private LiquidacionCompraAsociada[] liquidacionCompraAsociadaField;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long cuitCliente {
            get {
                return this.cuitClienteField;
            }
            set {
                this.cuitClienteField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cuitClienteSpecified {
            get {
                return this.cuitClienteFieldSpecified;
            }
            set {
                this.cuitClienteFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long codCategoria {
            get {
                return this.codCategoriaField;
            }
            set {
                this.codCategoriaField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public short tipoLiquidacion {
            get {
                return this.tipoLiquidacionField;
            }
            set {
                this.tipoLiquidacionField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int cantidad {
            get {
                return this.cantidadField;
            }
            set {
                this.cantidadField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal precioUnitario {
            get {
                return this.precioUnitarioField;
            }
            set {
                this.precioUnitarioField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal alicuotaIVA {
            get {
                return this.alicuotaIVAField;
            }
            set {
                this.alicuotaIVAField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool alicuotaIVASpecified {
            get {
                return this.alicuotaIVAFieldSpecified;
            }
            set {
                this.alicuotaIVAFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public TipoIVANulo tipoIVANulo {
            get {
                return this.tipoIVANuloField;
            }
            set {
                this.tipoIVANuloField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tipoIVANuloSpecified {
            get {
                return this.tipoIVANuloFieldSpecified;
            }
            set {
                this.tipoIVANuloFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int cantidadCabezas {
            get {
                return this.cantidadCabezasField;
            }
            set {
                this.cantidadCabezasField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cantidadCabezasSpecified {
            get {
                return this.cantidadCabezasFieldSpecified;
            }
            set {
                this.cantidadCabezasFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public Raza raza {
            get {
                return this.razaField;
            }
            set {
                this.razaField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long nroTropa {
            get {
                return this.nroTropaField;
            }
            set {
                this.nroTropaField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool nroTropaSpecified {
            get {
                return this.nroTropaFieldSpecified;
            }
            set {
                this.nroTropaFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public short codCorte {
            get {
                return this.codCorteField;
            }
            set {
                this.codCorteField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool codCorteSpecified {
            get {
                return this.codCorteFieldSpecified;
            }
            set {
                this.codCorteFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int cantidadKgVivo {
            get {
                return this.cantidadKgVivoField;
            }
            set {
                this.cantidadKgVivoField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cantidadKgVivoSpecified {
            get {
                return this.cantidadKgVivoFieldSpecified;
            }
            set {
                this.cantidadKgVivoFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal precioRecupero {
            get {
                return this.precioRecuperoField;
            }
            set {
                this.precioRecuperoField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool precioRecuperoSpecified {
            get {
                return this.precioRecuperoFieldSpecified;
            }
            set {
                this.precioRecuperoFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute("liquidacionCompraAsociada", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public LiquidacionCompraAsociada[] liquidacionCompraAsociada {
            get {
                return this.liquidacionCompraAsociadaField;
            }
            set {
                this.liquidacionCompraAsociadaField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class DTESolicitud {
        
        private string nroDTEField;
        
        private string nroRenspaField;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string nroDTE {
            get {
                return this.nroDTEField;
            }
            set {
                this.nroDTEField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string nroRenspa {
            get {
                return this.nroRenspaField;
            }
            set {
                this.nroRenspaField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class GuiaSolicitud {
        
        private string nroGuiaField;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string nroGuia {
            get {
                return this.nroGuiaField;
            }
            set {
                this.nroGuiaField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class FrigorificoSolicitud {
        
        private long cuitField;
        
        private int nroPlantaField;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long cuit {
            get {
                return this.cuitField;
            }
            set {
                this.cuitField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int nroPlanta {
            get {
                return this.nroPlantaField;
            }
            set {
                this.nroPlantaField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ResumenTotalesRespuesta {
        
        private decimal importeBrutoField;
        
        private bool importeBrutoFieldSpecified;
        
        private decimal importeIVASobreBrutoField;
        
        private bool importeIVASobreBrutoFieldSpecified;
        
        private decimal importeTotalGastosField;
        
        private bool importeTotalGastosFieldSpecified;
        
        private decimal importeIVASobreGastosField;
        
        private bool importeIVASobreGastosFieldSpecified;
        
        private decimal importeTotalTributosField;
        
        private bool importeTotalTributosFieldSpecified;
        
        private decimal importeTotalNetoField;
        
        private bool importeTotalNetoFieldSpecified;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal importeBruto {
            get {
                return this.importeBrutoField;
            }
            set {
                this.importeBrutoField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool importeBrutoSpecified {
            get {
                return this.importeBrutoFieldSpecified;
            }
            set {
                this.importeBrutoFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal importeIVASobreBruto {
            get {
                return this.importeIVASobreBrutoField;
            }
            set {
                this.importeIVASobreBrutoField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool importeIVASobreBrutoSpecified {
            get {
                return this.importeIVASobreBrutoFieldSpecified;
            }
            set {
                this.importeIVASobreBrutoFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal importeTotalGastos {
            get {
                return this.importeTotalGastosField;
            }
            set {
                this.importeTotalGastosField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool importeTotalGastosSpecified {
            get {
                return this.importeTotalGastosFieldSpecified;
            }
            set {
                this.importeTotalGastosFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal importeIVASobreGastos {
            get {
                return this.importeIVASobreGastosField;
            }
            set {
                this.importeIVASobreGastosField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool importeIVASobreGastosSpecified {
            get {
                return this.importeIVASobreGastosFieldSpecified;
            }
            set {
                this.importeIVASobreGastosFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal importeTotalTributos {
            get {
                return this.importeTotalTributosField;
            }
            set {
                this.importeTotalTributosField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool importeTotalTributosSpecified {
            get {
                return this.importeTotalTributosFieldSpecified;
            }
            set {
                this.importeTotalTributosFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal importeTotalNeto {
            get {
                return this.importeTotalNetoField;
            }
            set {
                this.importeTotalNetoField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool importeTotalNetoSpecified {
            get {
                return this.importeTotalNetoFieldSpecified;
            }
            set {
                this.importeTotalNetoFieldSpecified = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class TributoRespuesta {
        
        private int codTributoField;
        
        private bool codTributoFieldSpecified;
        
        private string descripcionField;
        
        private decimal baseImponibleField;
        
        private bool baseImponibleFieldSpecified;
        
        private float alicuotaField;
        
        private bool alicuotaFieldSpecified;
        
        private decimal importeField;
        
        private bool importeFieldSpecified;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int codTributo {
            get {
                return this.codTributoField;
            }
            set {
                this.codTributoField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool codTributoSpecified {
            get {
                return this.codTributoFieldSpecified;
            }
            set {
                this.codTributoFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string descripcion {
            get {
                return this.descripcionField;
            }
            set {
                this.descripcionField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal baseImponible {
            get {
                return this.baseImponibleField;
            }
            set {
                this.baseImponibleField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool baseImponibleSpecified {
            get {
                return this.baseImponibleFieldSpecified;
            }
            set {
                this.baseImponibleFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public float alicuota {
            get {
                return this.alicuotaField;
            }
            set {
                this.alicuotaField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool alicuotaSpecified {
            get {
                return this.alicuotaFieldSpecified;
            }
            set {
                this.alicuotaFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal importe {
            get {
                return this.importeField;
            }
            set {
                this.importeField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool importeSpecified {
            get {
                return this.importeFieldSpecified;
            }
            set {
                this.importeFieldSpecified = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class DatosLiquidacionSolicitud {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public short codMotivo { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType="date")]
        public System.DateTime fechaComprobante { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType="date")]
        public System.DateTime fechaOperacion { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType="date")]
        public System.DateTime fechaRecepcion { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool fechaRecepcionSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType="date")]
        public System.DateTime fechaFaena { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool fechaFaenaSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public FrigorificoSolicitud frigorifico { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ReceptorSolicitud {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public short codCaracter { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public ReceptorOperadorSolicitud operador { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ReceptorOperadorSolicitud {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long cuit { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string nroRenspa { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long nroRUCA { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool nroRUCASpecified { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class DatosGranjaAvicola {
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ResultadoProductivoAvicolaSolicitud {
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ItemDetalleLiquidacionAvicolaRespuesta {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int nroItem { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int cantidad { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal precioUnitario { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal importeTotal { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class LiquidacionAvicolaDetalleRespuesta {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public CabeceraLiquidacionRespuesta cabecera { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public EmisorRespuesta emisor { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public ReceptorRespuesta receptor { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("itemDetalleLiquidacion", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public ItemDetalleLiquidacionAvicolaRespuesta[] itemDetalleLiquidacion { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute("gasto", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public GastoRespuesta[] gasto { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string datosAdicionales { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public ResumenTotalesRespuesta resumenTotales { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType="base64Binary")]
        public byte[] pdf { get; set; }
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("error", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public CodigoDescripcion[] errores { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public Metadata metadata { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class LSPBusinessFaultException {
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class LSPSystemFaultException {
    }
    }
