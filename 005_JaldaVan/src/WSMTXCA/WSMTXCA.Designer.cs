namespace JaldaVan.WSMTXCA {
    [System.Serializable()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://impl.service.wsmtxca.afip.gov.ar/service/")]
    public class ComprobanteType {
        
        private short codigoTipoComprobanteField;
        
        private int numeroPuntoVentaField;
        
        private long numeroComprobanteField;
        
        private System.DateTime fechaEmisionField;
        
        private bool fechaEmisionFieldSpecified;
        
        private CodigoTipoAutorizacionSimpleType codigoTipoAutorizacionField;
        
        private bool codigoTipoAutorizacionFieldSpecified;
        
        private long codigoAutorizacionField;
        
        private bool codigoAutorizacionFieldSpecified;
        
        private System.DateTime fechaVencimientoField;
        
        private bool fechaVencimientoFieldSpecified;
        
        private short codigoTipoDocumentoField;
        
        private bool codigoTipoDocumentoFieldSpecified;
        
        private long numeroDocumentoField;
        
        private bool numeroDocumentoFieldSpecified;
        
        private decimal importeGravadoField;
        
        private bool importeGravadoFieldSpecified;
        
        private decimal importeNoGravadoField;
        
        private bool importeNoGravadoFieldSpecified;
        
        private decimal importeExentoField;
        
        private bool importeExentoFieldSpecified;
        
        private decimal importeSubtotalField;
        
        private decimal importeOtrosTributosField;
        
        private bool importeOtrosTributosFieldSpecified;
        
        private decimal importeTotalField;
        
        private string codigoMonedaField;
        
        private decimal cotizacionMonedaField;
        
        private string observacionesField;
        
        private short codigoConceptoField;
        
        private System.DateTime fechaServicioDesdeField;
        
        private bool fechaServicioDesdeFieldSpecified;
        
        private System.DateTime fechaServicioHastaField;
        
        private bool fechaServicioHastaFieldSpecified;
        
        private System.DateTime fechaVencimientoPagoField;
        
        private bool fechaVencimientoPagoFieldSpecified;
        
        private System.DateTime fechaHoraGenField;
        
        private bool fechaHoraGenFieldSpecified;
        
        private ComprobanteAsociadoType[] arrayComprobantesAsociadosField;
        
        private OtroTributoType[] arrayOtrosTributosField;
        
        private ItemType[] arrayItemsField;
        
        private SubtotalIVAType[] arraySubtotalesIVAField;
        
        private DatoAdicionalType[] arrayDatosAdicionalesField;
        
        private CompradorType[] arrayCompradoresField;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public short codigoTipoComprobante {
            get {
                return this.codigoTipoComprobanteField;
            }
            set {
                this.codigoTipoComprobanteField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int numeroPuntoVenta {
            get {
                return this.numeroPuntoVentaField;
            }
            set {
                this.numeroPuntoVentaField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long numeroComprobante {
            get {
                return this.numeroComprobanteField;
            }
            set {
                this.numeroComprobanteField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType="date")]
        public System.DateTime fechaEmision {
            get {
                return this.fechaEmisionField;
            }
            set {
                this.fechaEmisionField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool fechaEmisionSpecified {
            get {
                return this.fechaEmisionFieldSpecified;
            }
            set {
                this.fechaEmisionFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public CodigoTipoAutorizacionSimpleType codigoTipoAutorizacion {
            get {
                return this.codigoTipoAutorizacionField;
            }
            set {
                this.codigoTipoAutorizacionField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool codigoTipoAutorizacionSpecified {
            get {
                return this.codigoTipoAutorizacionFieldSpecified;
            }
            set {
                this.codigoTipoAutorizacionFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long codigoAutorizacion {
            get {
                return this.codigoAutorizacionField;
            }
            set {
                this.codigoAutorizacionField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool codigoAutorizacionSpecified {
            get {
                return this.codigoAutorizacionFieldSpecified;
            }
            set {
                this.codigoAutorizacionFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType="date")]
        public System.DateTime fechaVencimiento {
            get {
                return this.fechaVencimientoField;
            }
            set {
                this.fechaVencimientoField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool fechaVencimientoSpecified {
            get {
                return this.fechaVencimientoFieldSpecified;
            }
            set {
                this.fechaVencimientoFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public short codigoTipoDocumento {
            get {
                return this.codigoTipoDocumentoField;
            }
            set {
                this.codigoTipoDocumentoField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool codigoTipoDocumentoSpecified {
            get {
                return this.codigoTipoDocumentoFieldSpecified;
            }
            set {
                this.codigoTipoDocumentoFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long numeroDocumento {
            get {
                return this.numeroDocumentoField;
            }
            set {
                this.numeroDocumentoField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool numeroDocumentoSpecified {
            get {
                return this.numeroDocumentoFieldSpecified;
            }
            set {
                this.numeroDocumentoFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal importeGravado {
            get {
                return this.importeGravadoField;
            }
            set {
                this.importeGravadoField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool importeGravadoSpecified {
            get {
                return this.importeGravadoFieldSpecified;
            }
            set {
                this.importeGravadoFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal importeNoGravado {
            get {
                return this.importeNoGravadoField;
            }
            set {
                this.importeNoGravadoField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool importeNoGravadoSpecified {
            get {
                return this.importeNoGravadoFieldSpecified;
            }
            set {
                this.importeNoGravadoFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal importeExento {
            get {
                return this.importeExentoField;
            }
            set {
                this.importeExentoField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool importeExentoSpecified {
            get {
                return this.importeExentoFieldSpecified;
            }
            set {
                this.importeExentoFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal importeSubtotal {
            get {
                return this.importeSubtotalField;
            }
            set {
                this.importeSubtotalField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal importeOtrosTributos {
            get {
                return this.importeOtrosTributosField;
            }
            set {
                this.importeOtrosTributosField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool importeOtrosTributosSpecified {
            get {
                return this.importeOtrosTributosFieldSpecified;
            }
            set {
                this.importeOtrosTributosFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal importeTotal {
            get {
                return this.importeTotalField;
            }
            set {
                this.importeTotalField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string codigoMoneda {
            get {
                return this.codigoMonedaField;
            }
            set {
                this.codigoMonedaField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal cotizacionMoneda {
            get {
                return this.cotizacionMonedaField;
            }
            set {
                this.cotizacionMonedaField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string observaciones {
            get {
                return this.observacionesField;
            }
            set {
                this.observacionesField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public short codigoConcepto {
            get {
                return this.codigoConceptoField;
            }
            set {
                this.codigoConceptoField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType="date")]
        public System.DateTime fechaServicioDesde {
            get {
                return this.fechaServicioDesdeField;
            }
            set {
                this.fechaServicioDesdeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool fechaServicioDesdeSpecified {
            get {
                return this.fechaServicioDesdeFieldSpecified;
            }
            set {
                this.fechaServicioDesdeFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType="date")]
        public System.DateTime fechaServicioHasta {
            get {
                return this.fechaServicioHastaField;
            }
            set {
                this.fechaServicioHastaField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool fechaServicioHastaSpecified {
            get {
                return this.fechaServicioHastaFieldSpecified;
            }
            set {
                this.fechaServicioHastaFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType="date")]
        public System.DateTime fechaVencimientoPago {
            get {
                return this.fechaVencimientoPagoField;
            }
            set {
                this.fechaVencimientoPagoField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool fechaVencimientoPagoSpecified {
            get {
                return this.fechaVencimientoPagoFieldSpecified;
            }
            set {
                this.fechaVencimientoPagoFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public System.DateTime fechaHoraGen {
            get {
                return this.fechaHoraGenField;
            }
            set {
                this.fechaHoraGenField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool fechaHoraGenSpecified {
            get {
                return this.fechaHoraGenFieldSpecified;
            }
            set {
                this.fechaHoraGenFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("comprobanteAsociado", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public ComprobanteAsociadoType[] arrayComprobantesAsociados {
            get {
                return this.arrayComprobantesAsociadosField;
            }
            set {
                this.arrayComprobantesAsociadosField = value;
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("otroTributo", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public OtroTributoType[] arrayOtrosTributos {
            get {
                return this.arrayOtrosTributosField;
            }
            set {
                this.arrayOtrosTributosField = value;
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("item", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public ItemType[] arrayItems {
            get {
                return this.arrayItemsField;
            }
            set {
                this.arrayItemsField = value;
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("subtotalIVA", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public SubtotalIVAType[] arraySubtotalesIVA {
            get {
                return this.arraySubtotalesIVAField;
            }
            set {
                this.arraySubtotalesIVAField = value;
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("datoAdicional", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public DatoAdicionalType[] arrayDatosAdicionales {
            get {
                return this.arrayDatosAdicionalesField;
            }
            set {
                this.arrayDatosAdicionalesField = value;
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("comprador", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public CompradorType[] arrayCompradores {
            get {
                return this.arrayCompradoresField;
            }
            set {
                this.arrayCompradoresField = value;
            }
        }
    }
    
    [System.Serializable()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://impl.service.wsmtxca.afip.gov.ar/service/")]
    public class AuthRequestType {
        
        private string tokenField;
        
        private string signField;
        
        private long cuitRepresentadaField;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string token {
            get {
                return this.tokenField;
            }
            set {
                this.tokenField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string sign {
            get {
                return this.signField;
            }
            set {
                this.signField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long cuitRepresentada {
            get {
                return this.cuitRepresentadaField;
            }
            set {
                this.cuitRepresentadaField = value;
            }
        }
    }
}
