namespace WSREMCARNE {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="registrarRecepcionRequest", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class registrarRecepcionRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public AuthRequestType authRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=1)]
        public long codRemito;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=2)]
        public EstadoRecepcionSimpleType estado;
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("recepcionMercaderia", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=3)]
        public RecepcionMercaderiaType[] arrayRecepcionMercaderia;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=4)]
        public short categoriaReceptor;
        
        public registrarRecepcionRequest() {
        }
        
        public registrarRecepcionRequest(AuthRequestType authRequest, long codRemito, EstadoRecepcionSimpleType estado, RecepcionMercaderiaType[] arrayRecepcionMercaderia, short categoriaReceptor) {
            this.authRequest = authRequest;
            this.codRemito = codRemito;
            this.estado = estado;
            this.arrayRecepcionMercaderia = arrayRecepcionMercaderia;
            this.categoriaReceptor = categoriaReceptor;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="registrarRecepcionResponse", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class registrarRecepcionResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public RegistrarRecepcionReturnType registrarRecepcionReturn;
        
        public registrarRecepcionResponse() {
        }
        
        public registrarRecepcionResponse(RegistrarRecepcionReturnType registrarRecepcionReturn) {
            this.registrarRecepcionReturn = registrarRecepcionReturn;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="modificarViajeRequest", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class modificarViajeRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public AuthRequestType authRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=1)]
        public long codRemito;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=2)]
        public long cuitTransportista;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=3)]
        public long cuitConductor;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=4)]
        public VehiculoType vehiculo;
        
        public modificarViajeRequest() {
        }
        
        public modificarViajeRequest(AuthRequestType authRequest, long codRemito, long cuitTransportista, long cuitConductor, VehiculoType vehiculo) {
            this.authRequest = authRequest;
            this.codRemito = codRemito;
            this.cuitTransportista = cuitTransportista;
            this.cuitConductor = cuitConductor;
            this.vehiculo = vehiculo;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="modificarViajeResponse", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class modificarViajeResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public ModificarViajeReturnType modificarViajeReturn;
        
        public modificarViajeResponse() {
        }
        
        public modificarViajeResponse(ModificarViajeReturnType modificarViajeReturn) {
            this.modificarViajeReturn = modificarViajeReturn;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="informarContingenciaRequest", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class informarContingenciaRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public AuthRequestType authRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=1)]
        public long codRemito;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=2)]
        public ContingenciaType contingencia;
        
        public informarContingenciaRequest() {
        }
        
        public informarContingenciaRequest(AuthRequestType authRequest, long codRemito, ContingenciaType contingencia) {
            this.authRequest = authRequest;
            this.codRemito = codRemito;
            this.contingencia = contingencia;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="informarContingenciaResponse", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class informarContingenciaResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public InformarContingenciaReturnType informarContingenciaReturn;
        
        public informarContingenciaResponse() {
        }
        
        public informarContingenciaResponse(InformarContingenciaReturnType informarContingenciaReturn) {
            this.informarContingenciaReturn = informarContingenciaReturn;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarUltimoRemitoEmitidoRequest", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarUltimoRemitoEmitidoRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public AuthRequestType authRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=1)]
        public short tipoComprobante;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=2)]
        public int puntoEmision;
        
        public consultarUltimoRemitoEmitidoRequest() {
        }
        
        public consultarUltimoRemitoEmitidoRequest(AuthRequestType authRequest, short tipoComprobante, int puntoEmision) {
            this.authRequest = authRequest;
            this.tipoComprobante = tipoComprobante;
            this.puntoEmision = puntoEmision;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarUltimoRemitoEmitidoResponse", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarUltimoRemitoEmitidoResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public ConsultarRemitoReturnType consultarUltimoRemitoReturn;
        
        public consultarUltimoRemitoEmitidoResponse() {
        }
        
        public consultarUltimoRemitoEmitidoResponse(ConsultarRemitoReturnType consultarUltimoRemitoReturn) {
            this.consultarUltimoRemitoReturn = consultarUltimoRemitoReturn;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarRemitoRequest", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarRemitoRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public AuthRequestType authRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=1)]
        public long codRemito;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=2)]
        public long idReq;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=3)]
        public long cuitEmisor;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=4)]
        public short tipoComprobante;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=5)]
        public int puntoEmision;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=6)]
        public long nroComprobante;
        
        public consultarRemitoRequest() {
        }
        
        public consultarRemitoRequest(AuthRequestType authRequest, long codRemito, long idReq, long cuitEmisor, short tipoComprobante, int puntoEmision, long nroComprobante) {
            this.authRequest = authRequest;
            this.codRemito = codRemito;
            this.idReq = idReq;
            this.cuitEmisor = cuitEmisor;
            this.tipoComprobante = tipoComprobante;
            this.puntoEmision = puntoEmision;
            this.nroComprobante = nroComprobante;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarRemitoResponse", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarRemitoResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public ConsultarRemitoReturnType consultarRemitoReturn;
        
        public consultarRemitoResponse() {
        }
        
        public consultarRemitoResponse(ConsultarRemitoReturnType consultarRemitoReturn) {
            this.consultarRemitoReturn = consultarRemitoReturn;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarTiposComprobanteRequest", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarTiposComprobanteRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public AuthRequestType authRequest;
        
        public consultarTiposComprobanteRequest() {
        }
        
        public consultarTiposComprobanteRequest(AuthRequestType authRequest) {
            this.authRequest = authRequest;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarTiposComprobanteResponse", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarTiposComprobanteResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public ConsultarTiposComprobanteReturnType consultarTiposComprobanteReturn;
        
        public consultarTiposComprobanteResponse() {
        }
        
        public consultarTiposComprobanteResponse(ConsultarTiposComprobanteReturnType consultarTiposComprobanteReturn) {
            this.consultarTiposComprobanteReturn = consultarTiposComprobanteReturn;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarTiposEstadoRequest", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarTiposEstadoRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public AuthRequestType authRequest;
        
        public consultarTiposEstadoRequest() {
        }
        
        public consultarTiposEstadoRequest(AuthRequestType authRequest) {
            this.authRequest = authRequest;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarTiposEstadoResponse", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarTiposEstadoResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public ConsultarTiposEstadoReturnType consultarTiposEstadoReturn;
        
        public consultarTiposEstadoResponse() {
        }
        
        public consultarTiposEstadoResponse(ConsultarTiposEstadoReturnType consultarTiposEstadoReturn) {
            this.consultarTiposEstadoReturn = consultarTiposEstadoReturn;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarTiposCategoriaReceptorRequest", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarTiposCategoriaReceptorRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public AuthRequestType authRequest;
        
        public consultarTiposCategoriaReceptorRequest() {
        }
        
        public consultarTiposCategoriaReceptorRequest(AuthRequestType authRequest) {
            this.authRequest = authRequest;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarTiposCategoriaReceptorResponse", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarTiposCategoriaReceptorResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public ConsultarCategoriasReceptorReturnType consultarCategoriasReceptorReturn;
        
        public consultarTiposCategoriaReceptorResponse() {
        }
        
        public consultarTiposCategoriaReceptorResponse(ConsultarCategoriasReceptorReturnType consultarCategoriasReceptorReturn) {
            this.consultarCategoriasReceptorReturn = consultarCategoriasReceptorReturn;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarTiposCategoriaEmisorRequest", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarTiposCategoriaEmisorRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public AuthRequestType authRequest;
        
        public consultarTiposCategoriaEmisorRequest() {
        }
        
        public consultarTiposCategoriaEmisorRequest(AuthRequestType authRequest) {
            this.authRequest = authRequest;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarTiposCategoriaEmisorResponse", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarTiposCategoriaEmisorResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public ConsultarCategoriasEmisorReturnType consultarCategoriasEmisorReturn;
        
        public consultarTiposCategoriaEmisorResponse() {
        }
        
        public consultarTiposCategoriaEmisorResponse(ConsultarCategoriasEmisorReturnType consultarCategoriasEmisorReturn) {
            this.consultarCategoriasEmisorReturn = consultarCategoriasEmisorReturn;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarTiposContingenciaRequest", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarTiposContingenciaRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public AuthRequestType authRequest;
        
        public consultarTiposContingenciaRequest() {
        }
        
        public consultarTiposContingenciaRequest(AuthRequestType authRequest) {
            this.authRequest = authRequest;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarTiposContingenciaResponse", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarTiposContingenciaResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public ConsultarTiposContingenciaReturnType consultarTiposContingenciaReturn;
        
        public consultarTiposContingenciaResponse() {
        }
        
        public consultarTiposContingenciaResponse(ConsultarTiposContingenciaReturnType consultarTiposContingenciaReturn) {
            this.consultarTiposContingenciaReturn = consultarTiposContingenciaReturn;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarCodigosDomicilioRequest", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarCodigosDomicilioRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public AuthRequestType authRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=1)]
        public long cuitTitularDomicilio;
        
        public consultarCodigosDomicilioRequest() {
        }
        
        public consultarCodigosDomicilioRequest(AuthRequestType authRequest, long cuitTitularDomicilio) {
            this.authRequest = authRequest;
            this.cuitTitularDomicilio = cuitTitularDomicilio;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarCodigosDomicilioResponse", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarCodigosDomicilioResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public ConsultarCodigosDomicilioReturnType consultarCodigosDomicilioReturn;
        
        public consultarCodigosDomicilioResponse() {
        }
        
        public consultarCodigosDomicilioResponse(ConsultarCodigosDomicilioReturnType consultarCodigosDomicilioReturn) {
            this.consultarCodigosDomicilioReturn = consultarCodigosDomicilioReturn;
        }
    }
}
