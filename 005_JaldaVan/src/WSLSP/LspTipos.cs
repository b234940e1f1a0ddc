// The livestock-settlement service types the tasks use that the other WSLSP files lack, in the shape of the fuller WSLSP copy (014).
namespace JaldaVan.WSLSP {

    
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

    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public enum TipoIVANulo : int {
        
        NG = 0,
        
        EX = 1,
        
        NA = 2,
        
        TF = 3,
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
    public partial class RemitoSolicitud {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string nroRemito { get; set; }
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


    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public enum TipoAjuste : int {
        
        C = 0,
        
        D = 1,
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
}
