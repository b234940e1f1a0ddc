namespace WSREMCARNE {
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", ConfigurationName="WSREMCARNE.RemCarneServicePortType")]
    public interface RemCarneServicePortType {
        
        [System.ServiceModel.OperationContractAttribute(Action="http://ar.gob.afip.wsremcarne/RemCarneService/dummy", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<dummyResponse> dummyAsync(dummyRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://ar.gob.afip.wsremcarne/RemCarneService/generarRemito", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<generarRemitoResponse> generarRemitoAsync(generarRemitoRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://ar.gob.afip.wsremcarne/RemCarneService/autorizarRemito", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<autorizarRemitoResponse> autorizarRemitoAsync(autorizarRemitoRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://ar.gob.afip.wsremcarne/RemCarneService/anularRemito", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<anularRemitoResponse> anularRemitoAsync(anularRemitoRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://ar.gob.afip.wsremcarne/RemCarneService/emitirRemito", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<emitirRemitoResponse> emitirRemitoAsync(emitirRemitoRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://ar.gob.afip.wsremcarne/RemCarneService/registrarRecepcion", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<registrarRecepcionResponse> registrarRecepcionAsync(registrarRecepcionRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://ar.gob.afip.wsremcarne/RemCarneService/modificarViaje", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<modificarViajeResponse> modificarViajeAsync(modificarViajeRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://ar.gob.afip.wsremcarne/RemCarneService/informarContingencia", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<informarContingenciaResponse> informarContingenciaAsync(informarContingenciaRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://ar.gob.afip.wsremcarne/RemCarneService/consultarUltimoRemitoEmitido", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarUltimoRemitoEmitidoResponse> consultarUltimoRemitoEmitidoAsync(consultarUltimoRemitoEmitidoRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://ar.gob.afip.wsremcarne/RemCarneService/consultarRemito", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarRemitoResponse> consultarRemitoAsync(consultarRemitoRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://ar.gob.afip.wsremcarne/RemCarneService/consultarTiposComprobante", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarTiposComprobanteResponse> consultarTiposComprobanteAsync(consultarTiposComprobanteRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://ar.gob.afip.wsremcarne/RemCarneService/consultarTiposEstado", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarTiposEstadoResponse> consultarTiposEstadoAsync(consultarTiposEstadoRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://ar.gob.afip.wsremcarne/RemCarneService/consultarTiposCategoriaReceptor", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarTiposCategoriaReceptorResponse> consultarTiposCategoriaReceptorAsync(consultarTiposCategoriaReceptorRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://ar.gob.afip.wsremcarne/RemCarneService/consultarTiposCategoriaEmisor", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarTiposCategoriaEmisorResponse> consultarTiposCategoriaEmisorAsync(consultarTiposCategoriaEmisorRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://ar.gob.afip.wsremcarne/RemCarneService/consultarTiposContingencia", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarTiposContingenciaResponse> consultarTiposContingenciaAsync(consultarTiposContingenciaRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://ar.gob.afip.wsremcarne/RemCarneService/consultarCodigosDomicilio", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarCodigosDomicilioResponse> consultarCodigosDomicilioAsync(consultarCodigosDomicilioRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://ar.gob.afip.wsremcarne/RemCarneService/consultarPuntosEmision", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarPuntosEmisionResponse> consultarPuntosEmisionAsync(consultarPuntosEmisionRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://ar.gob.afip.wsremcarne/RemCarneService/consultarTiposCarne", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarTiposCarneResponse> consultarTiposCarneAsync(consultarTiposCarneRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://ar.gob.afip.wsremcarne/RemCarneService/consultarGruposCarne", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarGruposCarneResponse> consultarGruposCarneAsync(consultarGruposCarneRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://ar.gob.afip.wsremcarne/RemCarneService/consultarRemitosEmisor", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarRemitosEmisorResponse> consultarRemitosEmisorAsync(consultarRemitosEmisorRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://ar.gob.afip.wsremcarne/RemCarneService/consultarRemitosAutorizador", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarRemitosAutorizadorResponse> consultarRemitosAutorizadorAsync(consultarRemitosAutorizadorRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://ar.gob.afip.wsremcarne/RemCarneService/consultarRemitosReceptor", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarRemitosReceptorResponse> consultarRemitosReceptorAsync(consultarRemitosReceptorRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://ar.gob.afip.wsremcarne/RemCarneService/consultarEstadosRemito", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarEstadosRemitoResponse> consultarEstadosRemitoAsync(consultarEstadosRemitoRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://ar.gob.afip.wsremcarne/RemCarneService/generarRemitoRecNoCateg", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<generarRemitoRecNoCategResponse> generarRemitoRecNoCategAsync(generarRemitoRecNoCategRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://ar.gob.afip.wsremcarne/RemCarneService/consultarProvincias", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarProvinciasResponse> consultarProvinciasAsync(consultarProvinciasRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://ar.gob.afip.wsremcarne/RemCarneService/generarRemitoRecNoCategImporte", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<generarRemitoRecNoCategImporteResponse> generarRemitoRecNoCategImporteAsync(generarRemitoRecNoCategImporteRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://ar.gob.afip.wsremcarne/RemCarneService/generarRemitoImporte", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<generarRemitoImporteResponse> generarRemitoImporteAsync(generarRemitoImporteRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://ar.gob.afip.wsremcarne/RemCarneService/consultarRemitoImporte", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarRemitoImporteResponse> consultarRemitoImporteAsync(consultarRemitoImporteRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://ar.gob.afip.wsremcarne/RemCarneService/consultarReceptoresValidos", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarReceptoresValidosResponse> consultarReceptoresValidosAsync(consultarReceptoresValidosRequest request);
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class dummyRequest {
        
        public dummyRequest() {
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class dummyResponse {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Name="dummyResponse", Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public DummyResponseType dummyResponse1;
        
        public dummyResponse() {
        }
        
        public dummyResponse(DummyResponseType dummyResponse1) {
            this.dummyResponse1 = dummyResponse1;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="generarRemitoRequest", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class generarRemitoRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public AuthRequestType authRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=1)]
        public long idReq;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=2)]
        public RemitoType remito;
        
        public generarRemitoRequest() {
        }
        
        public generarRemitoRequest(AuthRequestType authRequest, long idReq, RemitoType remito) {
            this.authRequest = authRequest;
            this.idReq = idReq;
            this.remito = remito;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="generarRemitoResponse", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class generarRemitoResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public RemitoReturnType generarRemitoReturn;
        
        public generarRemitoResponse() {
        }
        
        public generarRemitoResponse(RemitoReturnType generarRemitoReturn) {
            this.generarRemitoReturn = generarRemitoReturn;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="autorizarRemitoRequest", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class autorizarRemitoRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public AuthRequestType authRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=1)]
        public long codRemito;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=2)]
        public AutorizacionSimpleType estado;
        
        public autorizarRemitoRequest() {
        }
        
        public autorizarRemitoRequest(AuthRequestType authRequest, long codRemito, AutorizacionSimpleType estado) {
            this.authRequest = authRequest;
            this.codRemito = codRemito;
            this.estado = estado;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="autorizarRemitoResponse", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class autorizarRemitoResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public AutorizarRemitoReturnType autorizarRemitoReturn;
        
        public autorizarRemitoResponse() {
        }
        
        public autorizarRemitoResponse(AutorizarRemitoReturnType autorizarRemitoReturn) {
            this.autorizarRemitoReturn = autorizarRemitoReturn;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="anularRemitoRequest", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class anularRemitoRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public AuthRequestType authRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=1)]
        public long codRemito;
        
        public anularRemitoRequest() {
        }
        
        public anularRemitoRequest(AuthRequestType authRequest, long codRemito) {
            this.authRequest = authRequest;
            this.codRemito = codRemito;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="anularRemitoResponse", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class anularRemitoResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public AnularRemitoReturnType anularRemitoReturn;
        
        public anularRemitoResponse() {
        }
        
        public anularRemitoResponse(AnularRemitoReturnType anularRemitoReturn) {
            this.anularRemitoReturn = anularRemitoReturn;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="emitirRemitoRequest", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class emitirRemitoRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public AuthRequestType authRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=1)]
        public long codRemito;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=2)]
        public ViajeType viaje;
        
        public emitirRemitoRequest() {
        }
        
        public emitirRemitoRequest(AuthRequestType authRequest, long codRemito, ViajeType viaje) {
            this.authRequest = authRequest;
            this.codRemito = codRemito;
            this.viaje = viaje;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="emitirRemitoResponse", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class emitirRemitoResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public RemitoReturnType emitirRemitoReturn;
        
        public emitirRemitoResponse() {
        }
        
        public emitirRemitoResponse(RemitoReturnType emitirRemitoReturn) {
            this.emitirRemitoReturn = emitirRemitoReturn;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarPuntosEmisionRequest", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarPuntosEmisionRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public AuthRequestType authRequest;
        
        public consultarPuntosEmisionRequest() {
        }
        
        public consultarPuntosEmisionRequest(AuthRequestType authRequest) {
            this.authRequest = authRequest;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarPuntosEmisionResponse", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarPuntosEmisionResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public ConsultarPuntosEmisionReturnType consultarPuntosEmisionReturn;
        
        public consultarPuntosEmisionResponse() {
        }
        
        public consultarPuntosEmisionResponse(ConsultarPuntosEmisionReturnType consultarPuntosEmisionReturn) {
            this.consultarPuntosEmisionReturn = consultarPuntosEmisionReturn;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarTiposCarneRequest", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarTiposCarneRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public AuthRequestType authRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=1)]
        public string codGrupoCarne;
        
        public consultarTiposCarneRequest() {
        }
        
        public consultarTiposCarneRequest(AuthRequestType authRequest, string codGrupoCarne) {
            this.authRequest = authRequest;
            this.codGrupoCarne = codGrupoCarne;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarTiposCarneResponse", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarTiposCarneResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public ConsultarTiposCarneReturnType consultarTiposCarneReturn;
        
        public consultarTiposCarneResponse() {
        }
        
        public consultarTiposCarneResponse(ConsultarTiposCarneReturnType consultarTiposCarneReturn) {
            this.consultarTiposCarneReturn = consultarTiposCarneReturn;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarGruposCarneRequest", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarGruposCarneRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public AuthRequestType authRequest;
        
        public consultarGruposCarneRequest() {
        }
        
        public consultarGruposCarneRequest(AuthRequestType authRequest) {
            this.authRequest = authRequest;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarGruposCarneResponse", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarGruposCarneResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public ConsultarGruposCarneReturnType consultarGruposCarneReturn;
        
        public consultarGruposCarneResponse() {
        }
        
        public consultarGruposCarneResponse(ConsultarGruposCarneReturnType consultarGruposCarneReturn) {
            this.consultarGruposCarneReturn = consultarGruposCarneReturn;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarRemitosEmisorRequest", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarRemitosEmisorRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public AuthRequestType authRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=1)]
        public RangoFechasType rangoFechas;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=2)]
        public int puntoEmision;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=3)]
        public short tipoComprobante;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=4)]
        public string estado;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=5)]
        public short nroPagina;
        
        public consultarRemitosEmisorRequest() {
        }
        
        public consultarRemitosEmisorRequest(AuthRequestType authRequest, RangoFechasType rangoFechas, int puntoEmision, short tipoComprobante, string estado, short nroPagina) {
            this.authRequest = authRequest;
            this.rangoFechas = rangoFechas;
            this.puntoEmision = puntoEmision;
            this.tipoComprobante = tipoComprobante;
            this.estado = estado;
            this.nroPagina = nroPagina;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarRemitosEmisorResponse", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarRemitosEmisorResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public ConsultarRemitosReturnType consultarRemitosReturn;
        
        public consultarRemitosEmisorResponse() {
        }
        
        public consultarRemitosEmisorResponse(ConsultarRemitosReturnType consultarRemitosReturn) {
            this.consultarRemitosReturn = consultarRemitosReturn;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarRemitosAutorizadorRequest", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarRemitosAutorizadorRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public AuthRequestType authRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=1)]
        public RolAutorizadorSimpleType rolAutorizador;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=2)]
        public EstadoAutorizacionSimpleType estadoAutorizacion;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=3)]
        public RangoFechasType rangoFechas;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=4)]
        public long cuitEmisor;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=5)]
        public short nroPagina;
        
        public consultarRemitosAutorizadorRequest() {
        }
        
        public consultarRemitosAutorizadorRequest(AuthRequestType authRequest, RolAutorizadorSimpleType rolAutorizador, EstadoAutorizacionSimpleType estadoAutorizacion, RangoFechasType rangoFechas, long cuitEmisor, short nroPagina) {
            this.authRequest = authRequest;
            this.rolAutorizador = rolAutorizador;
            this.estadoAutorizacion = estadoAutorizacion;
            this.rangoFechas = rangoFechas;
            this.cuitEmisor = cuitEmisor;
            this.nroPagina = nroPagina;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarRemitosAutorizadorResponse", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarRemitosAutorizadorResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public ConsultarRemitosReturnType consultarRemitosReturn;
        
        public consultarRemitosAutorizadorResponse() {
        }
        
        public consultarRemitosAutorizadorResponse(ConsultarRemitosReturnType consultarRemitosReturn) {
            this.consultarRemitosReturn = consultarRemitosReturn;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarRemitosReceptorRequest", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarRemitosReceptorRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public AuthRequestType authRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=1)]
        public EstadoRecepcionSimpleType estadoRecepcion;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=2)]
        public long cuitEmisor;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=3)]
        public RangoFechasType rangoFechas;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=4)]
        public short nroPagina;
        
        public consultarRemitosReceptorRequest() {
        }
        
        public consultarRemitosReceptorRequest(AuthRequestType authRequest, EstadoRecepcionSimpleType estadoRecepcion, long cuitEmisor, RangoFechasType rangoFechas, short nroPagina) {
            this.authRequest = authRequest;
            this.estadoRecepcion = estadoRecepcion;
            this.cuitEmisor = cuitEmisor;
            this.rangoFechas = rangoFechas;
            this.nroPagina = nroPagina;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarRemitosReceptorResponse", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarRemitosReceptorResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public ConsultarRemitosReturnType consultarRemitosReturn;
        
        public consultarRemitosReceptorResponse() {
        }
        
        public consultarRemitosReceptorResponse(ConsultarRemitosReturnType consultarRemitosReturn) {
            this.consultarRemitosReturn = consultarRemitosReturn;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarEstadosRemitoRequest", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarEstadosRemitoRequest {
        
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
        
        public consultarEstadosRemitoRequest() {
        }
        
        public consultarEstadosRemitoRequest(AuthRequestType authRequest, long codRemito, long idReq, long cuitEmisor, short tipoComprobante, int puntoEmision, long nroComprobante) {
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
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarEstadosRemitoResponse", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarEstadosRemitoResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public ConsultarEstadosRemitoReturnType estadosRemitosReturn;
        
        public consultarEstadosRemitoResponse() {
        }
        
        public consultarEstadosRemitoResponse(ConsultarEstadosRemitoReturnType estadosRemitosReturn) {
            this.estadosRemitosReturn = estadosRemitosReturn;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="generarRemitoRecNoCategRequest", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class generarRemitoRecNoCategRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public AuthRequestType authRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=1)]
        public long idReq;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=2)]
        public RemitoNoCategType remito;
        
        public generarRemitoRecNoCategRequest() {
        }
        
        public generarRemitoRecNoCategRequest(AuthRequestType authRequest, long idReq, RemitoNoCategType remito) {
            this.authRequest = authRequest;
            this.idReq = idReq;
            this.remito = remito;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="GenerarRemitoRecNoCategResponse", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class generarRemitoRecNoCategResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public RemitoReturnType generarRemitoReturn;
        
        public generarRemitoRecNoCategResponse() {
        }
        
        public generarRemitoRecNoCategResponse(RemitoReturnType generarRemitoReturn) {
            this.generarRemitoReturn = generarRemitoReturn;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarProvinciasRequest", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarProvinciasRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public AuthRequestType authRequest;
        
        public consultarProvinciasRequest() {
        }
        
        public consultarProvinciasRequest(AuthRequestType authRequest) {
            this.authRequest = authRequest;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarProvinciasResponse", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarProvinciasResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public ConsultarProvinciasReturnType consultarProvinciasReturn;
        
        public consultarProvinciasResponse() {
        }
        
        public consultarProvinciasResponse(ConsultarProvinciasReturnType consultarProvinciasReturn) {
            this.consultarProvinciasReturn = consultarProvinciasReturn;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="generarRemitoRecNoCategImporteRequest", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class generarRemitoRecNoCategImporteRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public AuthRequestType authRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=1)]
        public long idReq;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=2)]
        public RemitoNoCategImporteType remito;
        
        public generarRemitoRecNoCategImporteRequest() {
        }
        
        public generarRemitoRecNoCategImporteRequest(AuthRequestType authRequest, long idReq, RemitoNoCategImporteType remito) {
            this.authRequest = authRequest;
            this.idReq = idReq;
            this.remito = remito;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="generarRemitoRecNoCategImporteResponse", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class generarRemitoRecNoCategImporteResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public RemitoReturnType generarRemitoReturn;
        
        public generarRemitoRecNoCategImporteResponse() {
        }
        
        public generarRemitoRecNoCategImporteResponse(RemitoReturnType generarRemitoReturn) {
            this.generarRemitoReturn = generarRemitoReturn;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="generarRemitoImporteRequest", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class generarRemitoImporteRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public AuthRequestType authRequest;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=1)]
        public long idReq;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=2)]
        public RemitoImporteType remito;
        
        public generarRemitoImporteRequest() {
        }
        
        public generarRemitoImporteRequest(AuthRequestType authRequest, long idReq, RemitoImporteType remito) {
            this.authRequest = authRequest;
            this.idReq = idReq;
            this.remito = remito;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="generarRemitoImporteResponse", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class generarRemitoImporteResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public RemitoReturnType generarRemitoReturn;
        
        public generarRemitoImporteResponse() {
        }
        
        public generarRemitoImporteResponse(RemitoReturnType generarRemitoReturn) {
            this.generarRemitoReturn = generarRemitoReturn;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarRemitoImporteRequest", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarRemitoImporteRequest {
        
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
        
        public consultarRemitoImporteRequest() {
        }
        
        public consultarRemitoImporteRequest(AuthRequestType authRequest, long codRemito, long idReq, long cuitEmisor, short tipoComprobante, int puntoEmision, long nroComprobante) {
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
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarRemitoImporteResponse", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarRemitoImporteResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public ConsultarRemitoImporteReturnType consultarRemitoImporteReturn;
        
        public consultarRemitoImporteResponse() {
        }
        
        public consultarRemitoImporteResponse(ConsultarRemitoImporteReturnType consultarRemitoImporteReturn) {
            this.consultarRemitoImporteReturn = consultarRemitoImporteReturn;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarReceptoresValidosRequest", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarReceptoresValidosRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public AuthRequestType authRequest;
        
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.Xml.Serialization.XmlArrayItemAttribute("receptores", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=1)]
        public ReceptoresType[] arrayReceptores;
        
        public consultarReceptoresValidosRequest() {
        }
        
        public consultarReceptoresValidosRequest(AuthRequestType authRequest, ReceptoresType[] arrayReceptores) {
            this.authRequest = authRequest;
            this.arrayReceptores = arrayReceptores;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarReceptoresValidosResponse", WrapperNamespace="http://ar.gob.afip.wsremcarne/RemCarneService/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarReceptoresValidosResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/", Order=0)]
        public consultarReceptoresValidosReturnType consultarReceptoresValidosReturn;
        
        public consultarReceptoresValidosResponse() {
        }
        
        public consultarReceptoresValidosResponse(consultarReceptoresValidosReturnType consultarReceptoresValidosReturn) {
            this.consultarReceptoresValidosReturn = consultarReceptoresValidosReturn;
        }
    }
    
}
