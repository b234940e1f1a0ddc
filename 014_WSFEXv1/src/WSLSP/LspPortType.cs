namespace WSLSP {
    using System.Diagnostics;
    using System.Xml.Serialization;
    
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class DummyRespuesta {
        
        private string appserverField;
        
        private string authserverField;
        
        private string dbserverField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=0)]
        public string appserver {
            get {
                return this.appserverField;
            }
            set {
                this.appserverField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=1)]
        public string authserver {
            get {
                return this.authserverField;
            }
            set {
                this.authserverField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=2)]
        public string dbserver {
            get {
                return this.dbserverField;
            }
            set {
                this.dbserverField = value;
            }
        }
    }
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class AjusteAvicolaMonetarioSolicitud {
        
        private decimal precioUnitarioField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=0)]
        public decimal precioUnitario {
            get {
                return this.precioUnitarioField;
            }
            set {
                this.precioUnitarioField = value;
            }
        }
    }
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class AjusteAvicolaFisicoSolicitud {
        
        private int cantidadField;
        
        private int cantidadCabezasField;
        
        private bool cantidadCabezasFieldSpecified;
        
        private int cantidadKgVivoField;
        
        private bool cantidadKgVivoFieldSpecified;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=0)]
        public int cantidad {
            get {
                return this.cantidadField;
            }
            set {
                this.cantidadField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=1)]
        public int cantidadCabezas {
            get {
                return this.cantidadCabezasField;
            }
            set {
                this.cantidadCabezasField = value;
            }
        }
        
        /// <remarks/>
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
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=2)]
        public int cantidadKgVivo {
            get {
                return this.cantidadKgVivoField;
            }
            set {
                this.cantidadKgVivoField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cantidadKgVivoSpecified {
            get {
                return this.cantidadKgVivoFieldSpecified;
            }
            set {
                this.cantidadKgVivoFieldSpecified = value;
            }
        }
    }
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class ItemDetalleAjusteAvicolaSolicitud {
        
        private short nroItemAjustarField;
        
        private AjusteAvicolaFisicoSolicitud ajusteFisicoField;
        
        private AjusteAvicolaMonetarioSolicitud ajusteMonetarioField;
        
        private LiquidacionCompraAsociada[] ajusteCompraAsociadaField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=0)]
        public short nroItemAjustar {
            get {
                return this.nroItemAjustarField;
            }
            set {
                this.nroItemAjustarField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=1)]
        public AjusteAvicolaFisicoSolicitud ajusteFisico {
            get {
                return this.ajusteFisicoField;
            }
            set {
                this.ajusteFisicoField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=2)]
        public AjusteAvicolaMonetarioSolicitud ajusteMonetario {
            get {
                return this.ajusteMonetarioField;
            }
            set {
                this.ajusteMonetarioField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute("ajusteCompraAsociada", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=3)]
        public LiquidacionCompraAsociada[] ajusteCompraAsociada {
            get {
                return this.ajusteCompraAsociadaField;
            }
            set {
                this.ajusteCompraAsociadaField = value;
            }
        }
    }
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public partial class LiquidacionCompraAsociada {
        
        private short tipoComprobanteField;
        
        private int puntoVentaField;
        
        private int nroComprobanteField;
        
        private short nroItemField;
        
        private int cantidadAsociadaField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=0)]
        public short tipoComprobante {
            get {
                return this.tipoComprobanteField;
            }
            set {
                this.tipoComprobanteField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=1)]
        public int puntoVenta {
            get {
                return this.puntoVentaField;
            }
            set {
                this.puntoVentaField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=2)]
        public int nroComprobante {
            get {
                return this.nroComprobanteField;
            }
            set {
                this.nroComprobanteField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=3)]
        public short nroItem {
            get {
                return this.nroItemField;
            }
            set {
                this.nroItemField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=4)]
        public int cantidadAsociada {
            get {
                return this.cantidadAsociadaField;
            }
            set {
                this.cantidadAsociadaField = value;
            }
        }
    }
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.ServiceModel.WSDL.Wizard", "18.6.0.1")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", ConfigurationName="WSLSP.LspPortType")]
    [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
    public interface LspPortType {
        
        // CODEGEN: Generating message contract since the operation dummy is neither RPC nor document wrapped.
        /// <remarks/>
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/dummy", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPBusinessFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/dummyFault", Name="FaultLSP")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPSystemFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/dummyFault1", Name="FaultLSPSystem")]
        System.Threading.Tasks.Task<dummyResponse> dummyAsync(dummyRequest request);
        
        // CODEGEN: Generating message contract since the operation consultarProvincias is neither RPC nor document wrapped.
        /// <remarks/>
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarProvincias", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPBusinessFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarProvinciasFault", Name="FaultLSP")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPSystemFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarProvinciasFault1", Name="FaultLSPSystem")]
        System.Threading.Tasks.Task<consultarProvinciasResponse> consultarProvinciasAsync(consultarProvinciasRequest request);
        
        // CODEGEN: Generating message contract since the operation consultarLocalidadesPorProvincia is neither RPC nor document wrapped.
        /// <remarks/>
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarLocalidadesPorProvincia", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPBusinessFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarLocalidadesPorProvinciaFault", Name="FaultLSP")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPSystemFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarLocalidadesPorProvinciaFault1", Name="FaultLSPSystem")]
        System.Threading.Tasks.Task<consultarLocalidadesPorProvinciaResponse> consultarLocalidadesPorProvinciaAsync(consultarLocalidadesPorProvinciaRequest request);
        
        // CODEGEN: Generating message contract since the operation consultarPuntosVenta is neither RPC nor document wrapped.
        /// <remarks/>
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarPuntosVenta", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPBusinessFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarPuntosVentaFault", Name="FaultLSP")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPSystemFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarPuntosVentaFault1", Name="FaultLSPSystem")]
        System.Threading.Tasks.Task<consultarPuntosVentaResponse> consultarPuntosVentaAsync(consultarPuntosVentaRequest request);
        
        // CODEGEN: Generating message contract since the operation consultarUltimoNroComprobantePorPtoVta is neither RPC nor document wrapped.
        /// <remarks/>
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarUltimoNroComprobantePorPtoVta", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPBusinessFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarUltimoNroComprobantePorPtoVtaFault" +
            "", Name="FaultLSP")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPSystemFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarUltimoNroComprobantePorPtoVtaFault" +
            "1", Name="FaultLSPSystem")]
        System.Threading.Tasks.Task<consultarUltimoNroComprobantePorPtoVtaResponse> consultarUltimoNroComprobantePorPtoVtaAsync(consultarUltimoNroComprobantePorPtoVtaRequest request);
        
        // CODEGEN: Generating message contract since the operation consultarOperaciones is neither RPC nor document wrapped.
        /// <remarks/>
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarOperaciones", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPBusinessFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarOperacionesFault", Name="FaultLSP")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPSystemFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarOperacionesFault1", Name="FaultLSPSystem")]
        System.Threading.Tasks.Task<consultarOperacionesResponse> consultarOperacionesAsync(consultarOperacionesRequest request);
        
        // CODEGEN: Generating message contract since the operation consultarTiposComprobante is neither RPC nor document wrapped.
        /// <remarks/>
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarTiposComprobante", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPBusinessFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarTiposComprobanteFault", Name="FaultLSP")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPSystemFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarTiposComprobanteFault1", Name="FaultLSPSystem")]
        System.Threading.Tasks.Task<consultarTiposComprobanteResponse> consultarTiposComprobanteAsync(consultarTiposComprobanteRequest request);
        
        // CODEGEN: Generating message contract since the operation consultarTiposLiquidacion is neither RPC nor document wrapped.
        /// <remarks/>
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarTiposLiquidacion", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPBusinessFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarTiposLiquidacionFault", Name="FaultLSP")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPSystemFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarTiposLiquidacionFault1", Name="FaultLSPSystem")]
        System.Threading.Tasks.Task<consultarTiposLiquidacionResponse> consultarTiposLiquidacionAsync(consultarTiposLiquidacionRequest request);
        
        // CODEGEN: Generating message contract since the operation consultarCaracteresParticipante is neither RPC nor document wrapped.
        /// <remarks/>
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarCaracteresParticipante", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPBusinessFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarCaracteresParticipanteFault", Name="FaultLSP")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPSystemFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarCaracteresParticipanteFault1", Name="FaultLSPSystem")]
        System.Threading.Tasks.Task<consultarCaracteresParticipanteResponse> consultarCaracteresParticipanteAsync(consultarCaracteresParticipanteRequest request);
        
        // CODEGEN: Generating message contract since the operation consultarCategorias is neither RPC nor document wrapped.
        /// <remarks/>
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarCategorias", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPBusinessFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarCategoriasFault", Name="FaultLSP")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPSystemFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarCategoriasFault1", Name="FaultLSPSystem")]
        System.Threading.Tasks.Task<consultarCategoriasResponse> consultarCategoriasAsync(consultarCategoriasRequest request);
        
        // CODEGEN: Generating message contract since the operation consultarCategoriasPorMotivo is neither RPC nor document wrapped.
        /// <remarks/>
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarCategoriasPorMotivo", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPBusinessFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarCategoriasPorMotivoFault", Name="FaultLSP")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPSystemFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarCategoriasPorMotivoFault1", Name="FaultLSPSystem")]
        System.Threading.Tasks.Task<consultarCategoriasPorMotivoResponse> consultarCategoriasPorMotivoAsync(consultarCategoriasPorMotivoRequest request);
        
        // CODEGEN: Generating message contract since the operation consultarMotivos is neither RPC nor document wrapped.
        /// <remarks/>
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarMotivos", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPBusinessFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarMotivosFault", Name="FaultLSP")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPSystemFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarMotivosFault1", Name="FaultLSPSystem")]
        System.Threading.Tasks.Task<consultarMotivosResponse> consultarMotivosAsync(consultarMotivosRequest request);
        
        // CODEGEN: Generating message contract since the operation consultarRazas is neither RPC nor document wrapped.
        /// <remarks/>
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarRazas", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPBusinessFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarRazasFault", Name="FaultLSP")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPSystemFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarRazasFault1", Name="FaultLSPSystem")]
        System.Threading.Tasks.Task<consultarRazasResponse> consultarRazasAsync(consultarRazasRequest request);
        
        // CODEGEN: Generating message contract since the operation consultarCortes is neither RPC nor document wrapped.
        /// <remarks/>
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarCortes", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPBusinessFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarCortesFault", Name="FaultLSP")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPSystemFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarCortesFault1", Name="FaultLSPSystem")]
        System.Threading.Tasks.Task<consultarCortesResponse> consultarCortesAsync(consultarCortesRequest request);
        
        // CODEGEN: Generating message contract since the operation consultarGastos is neither RPC nor document wrapped.
        /// <remarks/>
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarGastos", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPBusinessFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarGastosFault", Name="FaultLSP")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPSystemFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarGastosFault1", Name="FaultLSPSystem")]
        System.Threading.Tasks.Task<consultarGastosResponse> consultarGastosAsync(consultarGastosRequest request);
        
        // CODEGEN: Generating message contract since the operation consultarTributos is neither RPC nor document wrapped.
        /// <remarks/>
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarTributos", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPBusinessFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarTributosFault", Name="FaultLSP")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPSystemFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarTributosFault1", Name="FaultLSPSystem")]
        System.Threading.Tasks.Task<consultarTributosResponse> consultarTributosAsync(consultarTributosRequest request);
        
        // CODEGEN: Generating message contract since the operation generarLiquidacion is neither RPC nor document wrapped.
        /// <remarks/>
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/generarLiquidacion", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPBusinessFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/generarLiquidacionFault", Name="FaultLSP")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPSystemFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/generarLiquidacionFault1", Name="FaultLSPSystem")]
        System.Threading.Tasks.Task<generarLiquidacionResponse> generarLiquidacionAsync(generarLiquidacionRequest request);
        
        // CODEGEN: Generating message contract since the operation consultarLiquidacionPorNroComprobante is neither RPC nor document wrapped.
        /// <remarks/>
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarLiquidacionPorNroComprobante", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPBusinessFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarLiquidacionPorNroComprobanteFa" +
            "ult", Name="FaultLSP")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPSystemFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarLiquidacionPorNroComprobanteFa" +
            "ult1", Name="FaultLSPSystem")]
        System.Threading.Tasks.Task<consultarLiquidacionPorNroComprobanteResponse> consultarLiquidacionPorNroComprobanteAsync(consultarLiquidacionPorNroComprobanteRequest request);
        
        // CODEGEN: Generating message contract since the operation generarAjuste is neither RPC nor document wrapped.
        /// <remarks/>
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/generarAjuste", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPBusinessFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/generarAjusteFault", Name="FaultLSP")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPSystemFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/generarAjusteFault1", Name="FaultLSPSystem")]
        System.Threading.Tasks.Task<generarAjusteResponse> generarAjusteAsync(generarAjusteRequest request);
        
        // CODEGEN: Generating message contract since the operation consultarConceptosAvicola is neither RPC nor document wrapped.
        /// <remarks/>
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarConceptosAvicola", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPBusinessFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarConceptosAvicolaFault", Name="FaultLSP")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPSystemFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarConceptosAvicolaFault1", Name="FaultLSPSystem")]
        System.Threading.Tasks.Task<consultarConceptosAvicolaResponse> consultarConceptosAvicolaAsync(consultarConceptosAvicolaRequest request);
        
        // CODEGEN: Generating message contract since the operation generarLiquidacionAvicola is neither RPC nor document wrapped.
        /// <remarks/>
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/generarLiquidacionAvicola", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPBusinessFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/generarLiquidacionAvicolaFault", Name="FaultLSP")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPSystemFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/generarLiquidacionAvicolaFault1", Name="FaultLSPSystem")]
        System.Threading.Tasks.Task<generarLiquidacionAvicolaResponse> generarLiquidacionAvicolaAsync(generarLiquidacionAvicolaRequest request);
        
        // CODEGEN: Generating message contract since the operation consultarLiquidacionAvicolaPorNroComp is neither RPC nor document wrapped.
        /// <remarks/>
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarLiquidacionAvicolaPorNroComp", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPBusinessFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarLiquidacionAvicolaPorNroCompFaul" +
            "t", Name="FaultLSP")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPSystemFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/consultarLiquidacionAvicolaPorNroCompFaul" +
            "t1", Name="FaultLSPSystem")]
        System.Threading.Tasks.Task<consultarLiquidacionAvicolaPorNroCompResponse> consultarLiquidacionAvicolaPorNroCompAsync(consultarLiquidacionAvicolaPorNroCompRequest request);
        
        // CODEGEN: Generating message contract since the operation generarAjusteAvicola is neither RPC nor document wrapped.
        /// <remarks/>
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/generarAjusteAvicola", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPBusinessFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/generarAjusteAvicolaFault", Name="FaultLSP")]
        [System.ServiceModel.FaultContractAttribute(typeof(WSLSP.LSPSystemFaultException), Action="http://serviciosjava.afip.gob.ar/wslsp/generarAjusteAvicolaFault1", Name="FaultLSPSystem")]
        System.Threading.Tasks.Task<generarAjusteAvicolaResponse> generarAjusteAvicolaAsync(generarAjusteAvicolaRequest request);
    }
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.ServiceModel.WSDL.Wizard", "18.6.0.1")]
    public interface LspPortTypeChannel : WSLSP.LspPortType, System.ServiceModel.IClientChannel {
    }
    
    /// <remarks/>
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    public partial class LspPortTypeClient : System.ServiceModel.ClientBase<WSLSP.LspPortType>, WSLSP.LspPortType {
        public enum EndpointConfiguration
        {
            LspEndPoint,
        }

        private static void ConfigureEndpoint(System.ServiceModel.Description.ServiceEndpoint serviceEndpoint, System.ServiceModel.Description.ClientCredentials clientCredentials)
        {
            // Increase the send timeout to 5 minutes
            serviceEndpoint.Binding.SendTimeout = System.TimeSpan.FromMilliseconds(300000);
        }

        /// <remarks/>
        public LspPortTypeClient() : 
                this(LspPortTypeClient.GetDefaultBinding(), LspPortTypeClient.GetDefaultEndpointAddress()) {
            this.Endpoint.Name = EndpointConfiguration.LspEndPoint.ToString();
            ConfigureEndpoint(this.Endpoint, this.ClientCredentials);

        }
        
        public LspPortTypeClient(EndpointConfiguration endpointConfiguration) : 
                this(LspPortTypeClient.GetBindingForEndpoint(endpointConfiguration), LspPortTypeClient.GetEndpointAddress(endpointConfiguration)) {
            this.Endpoint.Name = endpointConfiguration.ToString();
            ConfigureEndpoint(this.Endpoint, this.ClientCredentials);
        }
        
        public LspPortTypeClient(EndpointConfiguration endpointConfiguration, string remoteAddress) : 
                this(LspPortTypeClient.GetBindingForEndpoint(endpointConfiguration), new System.ServiceModel.EndpointAddress(remoteAddress)) {
            this.Endpoint.Name = endpointConfiguration.ToString();
            ConfigureEndpoint(this.Endpoint, this.ClientCredentials);
        }
        
        public LspPortTypeClient(EndpointConfiguration endpointConfiguration, System.ServiceModel.EndpointAddress remoteAddress) : 
                this(LspPortTypeClient.GetBindingForEndpoint(endpointConfiguration), remoteAddress) {
            this.Endpoint.Name = endpointConfiguration.ToString();
            ConfigureEndpoint(this.Endpoint, this.ClientCredentials);
        }
        
        public LspPortTypeClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<dummyResponse> WSLSP.LspPortType.dummyAsync(dummyRequest request) {
            return base.Channel.dummyAsync(request);
        }
        
        public System.Threading.Tasks.Task<dummyResponse> dummyAsync() {
            dummyRequest inValue = new dummyRequest();
            return ((WSLSP.LspPortType)(this)).dummyAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarProvinciasResponse> WSLSP.LspPortType.consultarProvinciasAsync(consultarProvinciasRequest request) {
            return base.Channel.consultarProvinciasAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarProvinciasResponse> consultarProvinciasAsync(WSLSP.Auth auth) {
            consultarProvinciasRequest inValue = new consultarProvinciasRequest();
            inValue.auth = auth;
            return ((WSLSP.LspPortType)(this)).consultarProvinciasAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarLocalidadesPorProvinciaResponse> WSLSP.LspPortType.consultarLocalidadesPorProvinciaAsync(consultarLocalidadesPorProvinciaRequest request) {
            return base.Channel.consultarLocalidadesPorProvinciaAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarLocalidadesPorProvinciaResponse> consultarLocalidadesPorProvinciaAsync(WSLSP.Auth auth, WSLSP.ConsultarLocalidadesPorProvinciaSolicitud solicitud) {
            consultarLocalidadesPorProvinciaRequest inValue = new consultarLocalidadesPorProvinciaRequest();
            inValue.auth = auth;
            inValue.solicitud = solicitud;
            return ((WSLSP.LspPortType)(this)).consultarLocalidadesPorProvinciaAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarPuntosVentaResponse> WSLSP.LspPortType.consultarPuntosVentaAsync(consultarPuntosVentaRequest request) {
            return base.Channel.consultarPuntosVentaAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarPuntosVentaResponse> consultarPuntosVentaAsync(WSLSP.Auth auth) {
            consultarPuntosVentaRequest inValue = new consultarPuntosVentaRequest();
            inValue.auth = auth;
            return ((WSLSP.LspPortType)(this)).consultarPuntosVentaAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarUltimoNroComprobantePorPtoVtaResponse> WSLSP.LspPortType.consultarUltimoNroComprobantePorPtoVtaAsync(consultarUltimoNroComprobantePorPtoVtaRequest request) {
            return base.Channel.consultarUltimoNroComprobantePorPtoVtaAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarUltimoNroComprobantePorPtoVtaResponse> consultarUltimoNroComprobantePorPtoVtaAsync(WSLSP.Auth auth, WSLSP.ConsultarUltNroComprobantePorPtoVtaSolicitud solicitud) {
            consultarUltimoNroComprobantePorPtoVtaRequest inValue = new consultarUltimoNroComprobantePorPtoVtaRequest();
            inValue.auth = auth;
            inValue.solicitud = solicitud;
            return ((WSLSP.LspPortType)(this)).consultarUltimoNroComprobantePorPtoVtaAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarOperacionesResponse> WSLSP.LspPortType.consultarOperacionesAsync(consultarOperacionesRequest request) {
            return base.Channel.consultarOperacionesAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarOperacionesResponse> consultarOperacionesAsync(WSLSP.Auth auth) {
            consultarOperacionesRequest inValue = new consultarOperacionesRequest();
            inValue.auth = auth;
            return ((WSLSP.LspPortType)(this)).consultarOperacionesAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarTiposComprobanteResponse> WSLSP.LspPortType.consultarTiposComprobanteAsync(consultarTiposComprobanteRequest request) {
            return base.Channel.consultarTiposComprobanteAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarTiposComprobanteResponse> consultarTiposComprobanteAsync(WSLSP.Auth auth) {
            consultarTiposComprobanteRequest inValue = new consultarTiposComprobanteRequest();
            inValue.auth = auth;
            return ((WSLSP.LspPortType)(this)).consultarTiposComprobanteAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarTiposLiquidacionResponse> WSLSP.LspPortType.consultarTiposLiquidacionAsync(consultarTiposLiquidacionRequest request) {
            return base.Channel.consultarTiposLiquidacionAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarTiposLiquidacionResponse> consultarTiposLiquidacionAsync(WSLSP.Auth auth) {
            consultarTiposLiquidacionRequest inValue = new consultarTiposLiquidacionRequest();
            inValue.auth = auth;
            return ((WSLSP.LspPortType)(this)).consultarTiposLiquidacionAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarCaracteresParticipanteResponse> WSLSP.LspPortType.consultarCaracteresParticipanteAsync(consultarCaracteresParticipanteRequest request) {
            return base.Channel.consultarCaracteresParticipanteAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarCaracteresParticipanteResponse> consultarCaracteresParticipanteAsync(WSLSP.Auth auth) {
            consultarCaracteresParticipanteRequest inValue = new consultarCaracteresParticipanteRequest();
            inValue.auth = auth;
            return ((WSLSP.LspPortType)(this)).consultarCaracteresParticipanteAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarCategoriasResponse> WSLSP.LspPortType.consultarCategoriasAsync(consultarCategoriasRequest request) {
            return base.Channel.consultarCategoriasAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarCategoriasResponse> consultarCategoriasAsync(WSLSP.Auth auth) {
            consultarCategoriasRequest inValue = new consultarCategoriasRequest();
            inValue.auth = auth;
            return ((WSLSP.LspPortType)(this)).consultarCategoriasAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarCategoriasPorMotivoResponse> WSLSP.LspPortType.consultarCategoriasPorMotivoAsync(consultarCategoriasPorMotivoRequest request) {
            return base.Channel.consultarCategoriasPorMotivoAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarCategoriasPorMotivoResponse> consultarCategoriasPorMotivoAsync(WSLSP.Auth auth, WSLSP.ConsultarCategoriasPorMotivoSolicitud solicitud) {
            consultarCategoriasPorMotivoRequest inValue = new consultarCategoriasPorMotivoRequest();
            inValue.auth = auth;
            inValue.solicitud = solicitud;
            return ((WSLSP.LspPortType)(this)).consultarCategoriasPorMotivoAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarMotivosResponse> WSLSP.LspPortType.consultarMotivosAsync(consultarMotivosRequest request) {
            return base.Channel.consultarMotivosAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarMotivosResponse> consultarMotivosAsync(WSLSP.Auth auth) {
            consultarMotivosRequest inValue = new consultarMotivosRequest();
            inValue.auth = auth;
            return ((WSLSP.LspPortType)(this)).consultarMotivosAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarRazasResponse> WSLSP.LspPortType.consultarRazasAsync(consultarRazasRequest request) {
            return base.Channel.consultarRazasAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarRazasResponse> consultarRazasAsync(WSLSP.Auth auth) {
            consultarRazasRequest inValue = new consultarRazasRequest();
            inValue.auth = auth;
            return ((WSLSP.LspPortType)(this)).consultarRazasAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarCortesResponse> WSLSP.LspPortType.consultarCortesAsync(consultarCortesRequest request) {
            return base.Channel.consultarCortesAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarCortesResponse> consultarCortesAsync(WSLSP.Auth auth) {
            consultarCortesRequest inValue = new consultarCortesRequest();
            inValue.auth = auth;
            return ((WSLSP.LspPortType)(this)).consultarCortesAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarGastosResponse> WSLSP.LspPortType.consultarGastosAsync(consultarGastosRequest request) {
            return base.Channel.consultarGastosAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarGastosResponse> consultarGastosAsync(WSLSP.Auth auth) {
            consultarGastosRequest inValue = new consultarGastosRequest();
            inValue.auth = auth;
            return ((WSLSP.LspPortType)(this)).consultarGastosAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarTributosResponse> WSLSP.LspPortType.consultarTributosAsync(consultarTributosRequest request) {
            return base.Channel.consultarTributosAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarTributosResponse> consultarTributosAsync(WSLSP.Auth auth) {
            consultarTributosRequest inValue = new consultarTributosRequest();
            inValue.auth = auth;
            return ((WSLSP.LspPortType)(this)).consultarTributosAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<generarLiquidacionResponse> WSLSP.LspPortType.generarLiquidacionAsync(generarLiquidacionRequest request) {
            return base.Channel.generarLiquidacionAsync(request);
        }
        
        public System.Threading.Tasks.Task<generarLiquidacionResponse> generarLiquidacionAsync(WSLSP.Auth auth, WSLSP.GenerarLiquidacionSolicitud solicitud) {
            generarLiquidacionRequest inValue = new generarLiquidacionRequest();
            inValue.auth = auth;
            inValue.solicitud = solicitud;
            return ((WSLSP.LspPortType)(this)).generarLiquidacionAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarLiquidacionPorNroComprobanteResponse> WSLSP.LspPortType.consultarLiquidacionPorNroComprobanteAsync(consultarLiquidacionPorNroComprobanteRequest request) {
            return base.Channel.consultarLiquidacionPorNroComprobanteAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarLiquidacionPorNroComprobanteResponse> consultarLiquidacionPorNroComprobanteAsync(WSLSP.Auth auth, WSLSP.ConsultarLiquidacionPorNroComprobanteSolicitud solicitud) {
            consultarLiquidacionPorNroComprobanteRequest inValue = new consultarLiquidacionPorNroComprobanteRequest();
            inValue.auth = auth;
            inValue.solicitud = solicitud;
            return ((WSLSP.LspPortType)(this)).consultarLiquidacionPorNroComprobanteAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<generarAjusteResponse> WSLSP.LspPortType.generarAjusteAsync(generarAjusteRequest request) {
            return base.Channel.generarAjusteAsync(request);
        }
        
        public System.Threading.Tasks.Task<generarAjusteResponse> generarAjusteAsync(WSLSP.Auth auth, WSLSP.GenerarAjusteSolicitud solicitud) {
            generarAjusteRequest inValue = new generarAjusteRequest();
            inValue.auth = auth;
            inValue.solicitud = solicitud;
            return ((WSLSP.LspPortType)(this)).generarAjusteAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarConceptosAvicolaResponse> WSLSP.LspPortType.consultarConceptosAvicolaAsync(consultarConceptosAvicolaRequest request) {
            return base.Channel.consultarConceptosAvicolaAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarConceptosAvicolaResponse> consultarConceptosAvicolaAsync(WSLSP.Auth auth) {
            consultarConceptosAvicolaRequest inValue = new consultarConceptosAvicolaRequest();
            inValue.auth = auth;
            return ((WSLSP.LspPortType)(this)).consultarConceptosAvicolaAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<generarLiquidacionAvicolaResponse> WSLSP.LspPortType.generarLiquidacionAvicolaAsync(generarLiquidacionAvicolaRequest request) {
            return base.Channel.generarLiquidacionAvicolaAsync(request);
        }
        
        public System.Threading.Tasks.Task<generarLiquidacionAvicolaResponse> generarLiquidacionAvicolaAsync(WSLSP.Auth auth, WSLSP.GenerarLiquidacionAvicolaSolicitud solicitud) {
            generarLiquidacionAvicolaRequest inValue = new generarLiquidacionAvicolaRequest();
            inValue.auth = auth;
            inValue.solicitud = solicitud;
            return ((WSLSP.LspPortType)(this)).generarLiquidacionAvicolaAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarLiquidacionAvicolaPorNroCompResponse> WSLSP.LspPortType.consultarLiquidacionAvicolaPorNroCompAsync(consultarLiquidacionAvicolaPorNroCompRequest request) {
            return base.Channel.consultarLiquidacionAvicolaPorNroCompAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarLiquidacionAvicolaPorNroCompResponse> consultarLiquidacionAvicolaPorNroCompAsync(WSLSP.Auth auth, WSLSP.ConsultarLiquidacionPorNroComprobanteSolicitud solicitud) {
            consultarLiquidacionAvicolaPorNroCompRequest inValue = new consultarLiquidacionAvicolaPorNroCompRequest();
            inValue.auth = auth;
            inValue.solicitud = solicitud;
            return ((WSLSP.LspPortType)(this)).consultarLiquidacionAvicolaPorNroCompAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<generarAjusteAvicolaResponse> WSLSP.LspPortType.generarAjusteAvicolaAsync(generarAjusteAvicolaRequest request) {
            return base.Channel.generarAjusteAvicolaAsync(request);
        }
        
        public System.Threading.Tasks.Task<generarAjusteAvicolaResponse> generarAjusteAvicolaAsync(WSLSP.Auth auth, WSLSP.GenerarAjusteAvicolaSolicitud solicitud) {
            generarAjusteAvicolaRequest inValue = new generarAjusteAvicolaRequest();
            inValue.auth = auth;
            inValue.solicitud = solicitud;
            return ((WSLSP.LspPortType)(this)).generarAjusteAvicolaAsync(inValue);
        }
        
        public virtual System.Threading.Tasks.Task OpenAsync() {
            return System.Threading.Tasks.Task.Factory.FromAsync(((System.ServiceModel.ICommunicationObject)(this)).BeginOpen(null, null), new System.Action<System.IAsyncResult>(((System.ServiceModel.ICommunicationObject)(this)).EndOpen));
        }
        
        public virtual System.Threading.Tasks.Task CloseAsync() {
            return System.Threading.Tasks.Task.Factory.FromAsync(((System.ServiceModel.ICommunicationObject)(this)).BeginClose(null, null), new System.Action<System.IAsyncResult>(((System.ServiceModel.ICommunicationObject)(this)).EndClose));
        }
        
        private static System.ServiceModel.Channels.Binding GetBindingForEndpoint(EndpointConfiguration endpointConfiguration) {
            System.ServiceModel.BasicHttpBinding result = new System.ServiceModel.BasicHttpBinding();
            result.MaxBufferSize = int.MaxValue;
            result.ReaderQuotas = System.Xml.XmlDictionaryReaderQuotas.Max;
            result.MaxReceivedMessageSize = 2147483647;
            result.AllowCookies = true;
            result.Security.Mode = System.ServiceModel.BasicHttpSecurityMode.Transport;
            
            if ((endpointConfiguration == EndpointConfiguration.LspEndPoint)) {
                return result;
            }
            throw new System.InvalidOperationException(string.Format("Could not find endpoint with name \'{0}\'.", endpointConfiguration));
        }
        
        private static System.ServiceModel.EndpointAddress GetEndpointAddress(EndpointConfiguration endpointConfiguration) {
            if ((endpointConfiguration == EndpointConfiguration.LspEndPoint)) {
                return new System.ServiceModel.EndpointAddress("https://fwshomo.afip.gov.ar/wslsp/LspService");
            }
            throw new System.InvalidOperationException(string.Format("Could not find endpoint with name \'{0}\'.", endpointConfiguration));
        }
        
        private static System.ServiceModel.Channels.Binding GetDefaultBinding() {
            return LspPortTypeClient.GetBindingForEndpoint(EndpointConfiguration.LspEndPoint);
        }
        
        private static System.ServiceModel.EndpointAddress GetDefaultEndpointAddress() {
            return LspPortTypeClient.GetEndpointAddress(EndpointConfiguration.LspEndPoint);
        }
    }
}
