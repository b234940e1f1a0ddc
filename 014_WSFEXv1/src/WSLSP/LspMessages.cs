namespace WSLSP {
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="dummyRequest", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class dummyRequest {
        
        public dummyRequest() {
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="dummyResponse", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class dummyResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public DummyRespuesta respuesta;
        
        public dummyResponse() {
        }
        
        public dummyResponse(DummyRespuesta respuesta) {
            this.respuesta = respuesta;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarProvinciasRequest", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarProvinciasRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public Auth auth;
        
        public consultarProvinciasRequest() {
        }
        
        public consultarProvinciasRequest(Auth auth) {
            this.auth = auth;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarProvinciasResponse", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarProvinciasResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public ConsultarProvinciasRespuesta respuesta;
        
        public consultarProvinciasResponse() {
        }
        
        public consultarProvinciasResponse(ConsultarProvinciasRespuesta respuesta) {
            this.respuesta = respuesta;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarLocalidadesPorProvinciaRequest", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarLocalidadesPorProvinciaRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public Auth auth;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=1)]
        public ConsultarLocalidadesPorProvinciaSolicitud solicitud;
        
        public consultarLocalidadesPorProvinciaRequest() {
        }
        
        public consultarLocalidadesPorProvinciaRequest(Auth auth, ConsultarLocalidadesPorProvinciaSolicitud solicitud) {
            this.auth = auth;
            this.solicitud = solicitud;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarLocalidadesPorProvinciaResponse", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarLocalidadesPorProvinciaResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public ConsultarLocalidadesPorProvinciaRespuesta respuesta;
        
        public consultarLocalidadesPorProvinciaResponse() {
        }
        
        public consultarLocalidadesPorProvinciaResponse(ConsultarLocalidadesPorProvinciaRespuesta respuesta) {
            this.respuesta = respuesta;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarPuntosVentaRequest", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarPuntosVentaRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public Auth auth;
        
        public consultarPuntosVentaRequest() {
        }
        
        public consultarPuntosVentaRequest(Auth auth) {
            this.auth = auth;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarPuntosVentaResponse", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarPuntosVentaResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public ConsultarPuntosVentaRespuesta respuesta;
        
        public consultarPuntosVentaResponse() {
        }
        
        public consultarPuntosVentaResponse(ConsultarPuntosVentaRespuesta respuesta) {
            this.respuesta = respuesta;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarUltimoNroComprobantePorPtoVtaRequest", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarUltimoNroComprobantePorPtoVtaRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public Auth auth;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=1)]
        public ConsultarUltNroComprobantePorPtoVtaSolicitud solicitud;
        
        public consultarUltimoNroComprobantePorPtoVtaRequest() {
        }
        
        public consultarUltimoNroComprobantePorPtoVtaRequest(Auth auth, ConsultarUltNroComprobantePorPtoVtaSolicitud solicitud) {
            this.auth = auth;
            this.solicitud = solicitud;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarUltimoNroComprobantePorPtoVtaResponse", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarUltimoNroComprobantePorPtoVtaResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public ConsultarUltNroComprobantePorPtoVtaRespuesta respuesta;
        
        public consultarUltimoNroComprobantePorPtoVtaResponse() {
        }
        
        public consultarUltimoNroComprobantePorPtoVtaResponse(ConsultarUltNroComprobantePorPtoVtaRespuesta respuesta) {
            this.respuesta = respuesta;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarOperacionesRequest", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarOperacionesRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public Auth auth;
        
        public consultarOperacionesRequest() {
        }
        
        public consultarOperacionesRequest(Auth auth) {
            this.auth = auth;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarOperacionesResponse", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarOperacionesResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public ConsultarOperacionesRespuesta respuesta;
        
        public consultarOperacionesResponse() {
        }
        
        public consultarOperacionesResponse(ConsultarOperacionesRespuesta respuesta) {
            this.respuesta = respuesta;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarTiposComprobanteRequest", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarTiposComprobanteRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public Auth auth;
        
        public consultarTiposComprobanteRequest() {
        }
        
        public consultarTiposComprobanteRequest(Auth auth) {
            this.auth = auth;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarTiposComprobanteResponse", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarTiposComprobanteResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public ConsultarTiposComprobanteRespuesta respuesta;
        
        public consultarTiposComprobanteResponse() {
        }
        
        public consultarTiposComprobanteResponse(ConsultarTiposComprobanteRespuesta respuesta) {
            this.respuesta = respuesta;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarTiposLiquidacionRequest", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarTiposLiquidacionRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public Auth auth;
        
        public consultarTiposLiquidacionRequest() {
        }
        
        public consultarTiposLiquidacionRequest(Auth auth) {
            this.auth = auth;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarTiposLiquidacionResponse", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarTiposLiquidacionResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public ConsultarTiposLiquidacionRespuesta respuesta;
        
        public consultarTiposLiquidacionResponse() {
        }
        
        public consultarTiposLiquidacionResponse(ConsultarTiposLiquidacionRespuesta respuesta) {
            this.respuesta = respuesta;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarCaracteresParticipanteRequest", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarCaracteresParticipanteRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public Auth auth;
        
        public consultarCaracteresParticipanteRequest() {
        }
        
        public consultarCaracteresParticipanteRequest(Auth auth) {
            this.auth = auth;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarCaracteresParticipanteResponse", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarCaracteresParticipanteResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public ConsultarCaracteresParticipanteRespuesta respuesta;
        
        public consultarCaracteresParticipanteResponse() {
        }
        
        public consultarCaracteresParticipanteResponse(ConsultarCaracteresParticipanteRespuesta respuesta) {
            this.respuesta = respuesta;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarCategoriasRequest", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarCategoriasRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public Auth auth;
        
        public consultarCategoriasRequest() {
        }
        
        public consultarCategoriasRequest(Auth auth) {
            this.auth = auth;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarCategoriasResponse", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarCategoriasResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public ConsultarCategoriasRespuesta respuesta;
        
        public consultarCategoriasResponse() {
        }
        
        public consultarCategoriasResponse(ConsultarCategoriasRespuesta respuesta) {
            this.respuesta = respuesta;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarCategoriasPorMotivoRequest", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarCategoriasPorMotivoRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public Auth auth;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=1)]
        public ConsultarCategoriasPorMotivoSolicitud solicitud;
        
        public consultarCategoriasPorMotivoRequest() {
        }
        
        public consultarCategoriasPorMotivoRequest(Auth auth, ConsultarCategoriasPorMotivoSolicitud solicitud) {
            this.auth = auth;
            this.solicitud = solicitud;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarCategoriasPorMotivoResponse", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarCategoriasPorMotivoResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public ConsultarCategoriasRespuesta respuesta;
        
        public consultarCategoriasPorMotivoResponse() {
        }
        
        public consultarCategoriasPorMotivoResponse(ConsultarCategoriasRespuesta respuesta) {
            this.respuesta = respuesta;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarMotivosRequest", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarMotivosRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public Auth auth;
        
        public consultarMotivosRequest() {
        }
        
        public consultarMotivosRequest(Auth auth) {
            this.auth = auth;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarMotivosResponse", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarMotivosResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public ConsultarMotivosRespuesta respuesta;
        
        public consultarMotivosResponse() {
        }
        
        public consultarMotivosResponse(ConsultarMotivosRespuesta respuesta) {
            this.respuesta = respuesta;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarRazasRequest", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarRazasRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public Auth auth;
        
        public consultarRazasRequest() {
        }
        
        public consultarRazasRequest(Auth auth) {
            this.auth = auth;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarRazasResponse", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarRazasResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public ConsultarRazasRespuesta respuesta;
        
        public consultarRazasResponse() {
        }
        
        public consultarRazasResponse(ConsultarRazasRespuesta respuesta) {
            this.respuesta = respuesta;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarCortesRequest", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarCortesRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public Auth auth;
        
        public consultarCortesRequest() {
        }
        
        public consultarCortesRequest(Auth auth) {
            this.auth = auth;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarCortesResponse", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarCortesResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public ConsultarCortesRespuesta respuesta;
        
        public consultarCortesResponse() {
        }
        
        public consultarCortesResponse(ConsultarCortesRespuesta respuesta) {
            this.respuesta = respuesta;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarGastosRequest", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarGastosRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public Auth auth;
        
        public consultarGastosRequest() {
        }
        
        public consultarGastosRequest(Auth auth) {
            this.auth = auth;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarGastosResponse", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarGastosResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public ConsultarGastosRespuesta respuesta;
        
        public consultarGastosResponse() {
        }
        
        public consultarGastosResponse(ConsultarGastosRespuesta respuesta) {
            this.respuesta = respuesta;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarTributosRequest", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarTributosRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public Auth auth;
        
        public consultarTributosRequest() {
        }
        
        public consultarTributosRequest(Auth auth) {
            this.auth = auth;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarTributosResponse", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarTributosResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public ConsultarTributosRespuesta respuesta;
        
        public consultarTributosResponse() {
        }
        
        public consultarTributosResponse(ConsultarTributosRespuesta respuesta) {
            this.respuesta = respuesta;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="generarLiquidacionRequest", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class generarLiquidacionRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public Auth auth;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=1)]
        public GenerarLiquidacionSolicitud solicitud;
        
        public generarLiquidacionRequest() {
        }
        
        public generarLiquidacionRequest(Auth auth, GenerarLiquidacionSolicitud solicitud) {
            this.auth = auth;
            this.solicitud = solicitud;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="generarLiquidacionResponse", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class generarLiquidacionResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public LiquidacionDetalleRespuesta respuesta;
        
        public generarLiquidacionResponse() {
        }
        
        public generarLiquidacionResponse(LiquidacionDetalleRespuesta respuesta) {
            this.respuesta = respuesta;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarLiquidacionPorNroComprobanteRequest", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarLiquidacionPorNroComprobanteRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public Auth auth;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=1)]
        public ConsultarLiquidacionPorNroComprobanteSolicitud solicitud;
        
        public consultarLiquidacionPorNroComprobanteRequest() {
        }
        
        public consultarLiquidacionPorNroComprobanteRequest(Auth auth, ConsultarLiquidacionPorNroComprobanteSolicitud solicitud) {
            this.auth = auth;
            this.solicitud = solicitud;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarLiquidacionPorNroComprobanteResponse", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarLiquidacionPorNroComprobanteResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public LiquidacionDetalleRespuesta respuesta;
        
        public consultarLiquidacionPorNroComprobanteResponse() {
        }
        
        public consultarLiquidacionPorNroComprobanteResponse(LiquidacionDetalleRespuesta respuesta) {
            this.respuesta = respuesta;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="generarAjusteRequest", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class generarAjusteRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public Auth auth;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=1)]
        public GenerarAjusteSolicitud solicitud;
        
        public generarAjusteRequest() {
        }
        
        public generarAjusteRequest(Auth auth, GenerarAjusteSolicitud solicitud) {
            this.auth = auth;
            this.solicitud = solicitud;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="generarAjusteResponse", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class generarAjusteResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public LiquidacionDetalleRespuesta respuesta;
        
        public generarAjusteResponse() {
        }
        
        public generarAjusteResponse(LiquidacionDetalleRespuesta respuesta) {
            this.respuesta = respuesta;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarConceptosAvicolaRequest", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarConceptosAvicolaRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public Auth auth;
        
        public consultarConceptosAvicolaRequest() {
        }
        
        public consultarConceptosAvicolaRequest(Auth auth) {
            this.auth = auth;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarConceptosAvicolaResponse", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarConceptosAvicolaResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public ConsultarConceptosAvicolaRespuesta respuesta;
        
        public consultarConceptosAvicolaResponse() {
        }
        
        public consultarConceptosAvicolaResponse(ConsultarConceptosAvicolaRespuesta respuesta) {
            this.respuesta = respuesta;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="generarLiquidacionAvicolaRequest", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class generarLiquidacionAvicolaRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public Auth auth;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=1)]
        public GenerarLiquidacionAvicolaSolicitud solicitud;
        
        public generarLiquidacionAvicolaRequest() {
        }
        
        public generarLiquidacionAvicolaRequest(Auth auth, GenerarLiquidacionAvicolaSolicitud solicitud) {
            this.auth = auth;
            this.solicitud = solicitud;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="generarLiquidacionAvicolaResponse", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class generarLiquidacionAvicolaResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public LiquidacionAvicolaDetalleRespuesta respuesta;
        
        public generarLiquidacionAvicolaResponse() {
        }
        
        public generarLiquidacionAvicolaResponse(LiquidacionAvicolaDetalleRespuesta respuesta) {
            this.respuesta = respuesta;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarLiquidacionAvicolaPorNroCompRequest", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarLiquidacionAvicolaPorNroCompRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public Auth auth;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=1)]
        public ConsultarLiquidacionPorNroComprobanteSolicitud solicitud;
        
        public consultarLiquidacionAvicolaPorNroCompRequest() {
        }
        
        public consultarLiquidacionAvicolaPorNroCompRequest(Auth auth, ConsultarLiquidacionPorNroComprobanteSolicitud solicitud) {
            this.auth = auth;
            this.solicitud = solicitud;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="consultarLiquidacionAvicolaPorNroCompResponse", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class consultarLiquidacionAvicolaPorNroCompResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public LiquidacionAvicolaDetalleRespuesta respuesta;
        
        public consultarLiquidacionAvicolaPorNroCompResponse() {
        }
        
        public consultarLiquidacionAvicolaPorNroCompResponse(LiquidacionAvicolaDetalleRespuesta respuesta) {
            this.respuesta = respuesta;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="generarAjusteAvicolaRequest", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class generarAjusteAvicolaRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public Auth auth;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=1)]
        public GenerarAjusteAvicolaSolicitud solicitud;
        
        public generarAjusteAvicolaRequest() {
        }
        
        public generarAjusteAvicolaRequest(Auth auth, GenerarAjusteAvicolaSolicitud solicitud) {
            this.auth = auth;
            this.solicitud = solicitud;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ServiceModel.MessageContractAttribute(WrapperName="generarAjusteAvicolaResponse", WrapperNamespace="http://serviciosjava.afip.gob.ar/wslsp/", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    public partial class generarAjusteAvicolaResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", Order=0)]
        public LiquidacionAvicolaDetalleRespuesta respuesta;
        
        public generarAjusteAvicolaResponse() {
        }
        
        public generarAjusteAvicolaResponse(LiquidacionAvicolaDetalleRespuesta respuesta) {
            this.respuesta = respuesta;
        }
    }
    
}
