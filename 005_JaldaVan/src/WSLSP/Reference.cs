namespace JaldaVan.WSLSP {

    /// <remarks/>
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

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace = "http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ItemDetalleLiquidacionRespuesta {
        private int nroItemField;
        private bool nroItemFieldSpecified;
        private long cuitClienteField;
        private bool cuitClienteFieldSpecified;
        private int codCategoriaField;
        private bool codCategoriaFieldSpecified;
        private int cantidadField;
        private bool cantidadFieldSpecified;
        private int cantidadCabezasField;
        private bool cantidadCabezasFieldSpecified;
        private Raza razaField;
        private int tipoLiquidacionField;
        private bool tipoLiquidacionFieldSpecified;
        private decimal precioUnitarioField;
        private bool precioUnitarioFieldSpecified;
        private float alicuotaIVAField;
        private bool alicuotaIVAFieldSpecified;
        private string tipoIVANuloField;
        private long nroTropaField;
        private bool nroTropaFieldSpecified;
        private int cantidadKgVivoField;
        private bool cantidadKgVivoFieldSpecified;
        private decimal precioRecuperoField;
        private bool precioRecuperoFieldSpecified;
        private int codCorteField;
        private bool codCorteFieldSpecified;
        private string unidadMedidaField;
        private decimal importeBrutoField;
        private bool importeBrutoFieldSpecified;
        private decimal importeIVAField;
        private bool importeIVAFieldSpecified;
        private decimal promedioKgVivoField;
        private bool promedioKgVivoFieldSpecified;
        private decimal promedioUMField;
        private bool promedioUMFieldSpecified;
        private decimal rindeField;
        private bool rindeFieldSpecified;
        private decimal precioKgVivoField;
        private bool precioKgVivoFieldSpecified;
        private decimal importeTotalField;
        private bool importeTotalFieldSpecified;
        private LiquidacionCompraAsociada[] liquidacionCompraAsociadaField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int nroItem {
            get {
                return this.nroItemField;
            }
            set {
                this.nroItemField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool nroItemSpecified {
            get {
                return this.nroItemFieldSpecified;
            }
            set {
                this.nroItemFieldSpecified = value;
            }
        }
        
        /// <remarks/>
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
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int codCategoria {
            get {
                return this.codCategoriaField;
            }
            set {
                this.codCategoriaField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool codCategoriaSpecified {
            get {
                return this.codCategoriaFieldSpecified;
            }
            set {
                this.codCategoriaFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int cantidad {
            get {
                return this.cantidadField;
            }
            set {
                this.cantidadField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cantidadSpecified {
            get {
                return this.cantidadFieldSpecified;
            }
            set {
                this.cantidadFieldSpecified = value;
            }
        }
        
        /// <remarks/>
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
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public Raza raza {
            get {
                return this.razaField;
            }
            set {
                this.razaField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int tipoLiquidacion {
            get {
                return this.tipoLiquidacionField;
            }
            set {
                this.tipoLiquidacionField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tipoLiquidacionSpecified {
            get {
                return this.tipoLiquidacionFieldSpecified;
            }
            set {
                this.tipoLiquidacionFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal precioUnitario {
            get {
                return this.precioUnitarioField;
            }
            set {
                this.precioUnitarioField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool precioUnitarioSpecified {
            get {
                return this.precioUnitarioFieldSpecified;
            }
            set {
                this.precioUnitarioFieldSpecified = value;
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
        public string tipoIVANulo {
            get {
                return this.tipoIVANuloField;
            }
            set {
                this.tipoIVANuloField = value;
            }
        }
        
        /// <remarks/>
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
        
        /// <remarks/>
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
        
        /// <remarks/>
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
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int codCorte {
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
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string unidadMedida {
            get {
                return this.unidadMedidaField;
            }
            set {
                this.unidadMedidaField = value;
            }
        }
        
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
        public decimal promedioKgVivo {
            get {
                return this.promedioKgVivoField;
            }
            set {
                this.promedioKgVivoField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool promedioKgVivoSpecified {
            get {
                return this.promedioKgVivoFieldSpecified;
            }
            set {
                this.promedioKgVivoFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal promedioUM {
            get {
                return this.promedioUMField;
            }
            set {
                this.promedioUMField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool promedioUMSpecified {
            get {
                return this.promedioUMFieldSpecified;
            }
            set {
                this.promedioUMFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal rinde {
            get {
                return this.rindeField;
            }
            set {
                this.rindeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool rindeSpecified {
            get {
                return this.rindeFieldSpecified;
            }
            set {
                this.rindeFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal precioKgVivo {
            get {
                return this.precioKgVivoField;
            }
            set {
                this.precioKgVivoField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool precioKgVivoSpecified {
            get {
                return this.precioKgVivoFieldSpecified;
            }
            set {
                this.precioKgVivoFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public decimal importeTotal {
            get {
                return this.importeTotalField;
            }
            set {
                this.importeTotalField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool importeTotalSpecified {
            get {
                return this.importeTotalFieldSpecified;
            }
            set {
                this.importeTotalFieldSpecified = value;
            }
        }
        
        /// <remarks/>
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

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace = "http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class Raza {
        private short codRazaField;
        private string detalleField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public short codRaza {
            get {
                return this.codRazaField;
            }
            set {
                this.codRazaField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string detalle {
            get {
                return this.detalleField;
            }
            set {
                this.detalleField = value;
            }
        }
    }

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace = "http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class DTERespuesta {
        private string nroDTEField;
        private string nroRenspaField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string nroDTE {
            get {
                return this.nroDTEField;
            }
            set {
                this.nroDTEField = value;
            }
        }
        
        /// <remarks/>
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

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace = "http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class GuiaRespuesta {
        private string nroGuiaField;
        
        /// <remarks/>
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

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace = "http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class FrigorificoRespuesta {
        private long cuitField;
        private bool cuitFieldSpecified;
        private string razonSocialField;
        private int nroPlantaField;
        private bool nroPlantaFieldSpecified;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long cuit {
            get {
                return this.cuitField;
            }
            set {
                this.cuitField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cuitSpecified {
            get {
                return this.cuitFieldSpecified;
            }
            set {
                this.cuitFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string razonSocial {
            get {
                return this.razonSocialField;
            }
            set {
                this.razonSocialField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int nroPlanta {
            get {
                return this.nroPlantaField;
            }
            set {
                this.nroPlantaField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool nroPlantaSpecified {
            get {
                return this.nroPlantaFieldSpecified;
            }
            set {
                this.nroPlantaFieldSpecified = value;
            }
        }
    }

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace = "http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class DatosLiquidacionRespuesta {
        private System.DateTime fechaComprobanteField;
        private bool fechaComprobanteFieldSpecified;
        private System.DateTime fechaOperacionField;
        private bool fechaOperacionFieldSpecified;
        private string lugarRealizacionField;
        private int codMotivoField;
        private bool codMotivoFieldSpecified;
        private System.DateTime fechaRecepcionField;
        private bool fechaRecepcionFieldSpecified;
        private System.DateTime fechaFaenaField;
        private bool fechaFaenaFieldSpecified;
        private FrigorificoRespuesta frigorificoField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType="date")]
        public System.DateTime fechaComprobante {
            get {
                return this.fechaComprobanteField;
            }
            set {
                this.fechaComprobanteField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool fechaComprobanteSpecified {
            get {
                return this.fechaComprobanteFieldSpecified;
            }
            set {
                this.fechaComprobanteFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType="date")]
        public System.DateTime fechaOperacion {
            get {
                return this.fechaOperacionField;
            }
            set {
                this.fechaOperacionField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool fechaOperacionSpecified {
            get {
                return this.fechaOperacionFieldSpecified;
            }
            set {
                this.fechaOperacionFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string lugarRealizacion {
            get {
                return this.lugarRealizacionField;
            }
            set {
                this.lugarRealizacionField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int codMotivo {
            get {
                return this.codMotivoField;
            }
            set {
                this.codMotivoField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool codMotivoSpecified {
            get {
                return this.codMotivoFieldSpecified;
            }
            set {
                this.codMotivoFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType="date")]
        public System.DateTime fechaRecepcion {
            get {
                return this.fechaRecepcionField;
            }
            set {
                this.fechaRecepcionField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool fechaRecepcionSpecified {
            get {
                return this.fechaRecepcionFieldSpecified;
            }
            set {
                this.fechaRecepcionFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType="date")]
        public System.DateTime fechaFaena {
            get {
                return this.fechaFaenaField;
            }
            set {
                this.fechaFaenaField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool fechaFaenaSpecified {
            get {
                return this.fechaFaenaFieldSpecified;
            }
            set {
                this.fechaFaenaFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public FrigorificoRespuesta frigorifico {
            get {
                return this.frigorificoField;
            }
            set {
                this.frigorificoField = value;
            }
        }
    }

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace = "http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ReceptorRespuesta {
        private long cuitField;
        private bool cuitFieldSpecified;
        private string nombreField;
        private int codCaracterField;
        private bool codCaracterFieldSpecified;
        private string iibbField;
        private System.DateTime fechaInicioActividadesField;
        private bool fechaInicioActividadesFieldSpecified;
        private string nroRenspaField;
        private int nroRUCAField;
        private bool nroRUCAFieldSpecified;
        private long cuitAutorizadoField;
        private bool cuitAutorizadoFieldSpecified;
        private string nombreAutorizadoField;
        private string situacionIVAField;
        private string domicilioField;
        private string nombreLocalidadField;
        private int codProvinciaField;
        private bool codProvinciaFieldSpecified;
        private int codigoPostalField;
        private bool codigoPostalFieldSpecified;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long cuit {
            get {
                return this.cuitField;
            }
            set {
                this.cuitField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cuitSpecified {
            get {
                return this.cuitFieldSpecified;
            }
            set {
                this.cuitFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string nombre {
            get {
                return this.nombreField;
            }
            set {
                this.nombreField = value;
            }
        }
        
        /// <remarks/>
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
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string iibb {
            get {
                return this.iibbField;
            }
            set {
                this.iibbField = value;
            }
        }
        
        /// <remarks/>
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
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string nroRenspa {
            get {
                return this.nroRenspaField;
            }
            set {
                this.nroRenspaField = value;
            }
        }
        
        /// <remarks/>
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
        
        /// <remarks/>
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
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string nombreAutorizado {
            get {
                return this.nombreAutorizadoField;
            }
            set {
                this.nombreAutorizadoField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string situacionIVA {
            get {
                return this.situacionIVAField;
            }
            set {
                this.situacionIVAField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string domicilio {
            get {
                return this.domicilioField;
            }
            set {
                this.domicilioField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string nombreLocalidad {
            get {
                return this.nombreLocalidadField;
            }
            set {
                this.nombreLocalidadField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int codProvincia {
            get {
                return this.codProvinciaField;
            }
            set {
                this.codProvinciaField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool codProvinciaSpecified {
            get {
                return this.codProvinciaFieldSpecified;
            }
            set {
                this.codProvinciaFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int codigoPostal {
            get {
                return this.codigoPostalField;
            }
            set {
                this.codigoPostalField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool codigoPostalSpecified {
            get {
                return this.codigoPostalFieldSpecified;
            }
            set {
                this.codigoPostalFieldSpecified = value;
            }
        }
    }
}
