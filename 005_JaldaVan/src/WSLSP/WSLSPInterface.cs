#pragma warning disable 1591

namespace JaldaVan.WSLSP {
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public class EmisorRespuesta {
        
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
    public class AjusteRespuesta {
        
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
    public class CabeceraLiquidacionRespuesta {
        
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
    public class LiquidacionDetalleRespuesta {
        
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
    public class CodigoDescripcion {
        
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
    public class Metadata {
        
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
    public class ItemDetalleLiquidacionSolicitud {
        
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
    public class DTESolicitud {
        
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
    public class GuiaSolicitud {
        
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
    public class FrigorificoSolicitud {
        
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
}

#pragma warning restore 1591
