namespace WSREMCARNE
{
    using System;
    using System.CodeDom.Compiler;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Threading.Tasks;
    using System.ServiceModel;
    
    
    [GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [DebuggerStepThroughAttribute()]
    public class RemCarneServicePortTypeClient : System.ServiceModel.ClientBase<RemCarneServicePortType>, RemCarneServicePortType
    {
        
        private static void ConfigureEndpoint(System.ServiceModel.Description.ServiceEndpoint serviceEndpoint, System.ServiceModel.Description.ClientCredentials clientCredentials)
        {
            serviceEndpoint.Binding.SendTimeout = System.TimeSpan.FromMilliseconds(300000);
        }
        
        public RemCarneServicePortTypeClient() : 
                base(RemCarneServicePortTypeClient.GetDefaultBinding(), RemCarneServicePortTypeClient.GetDefaultEndpointAddress())
        {
            this.Endpoint.Name = EndpointConfiguration.RemCarneServiceSOAP.ToString();
            ConfigureEndpoint(this.Endpoint, this.ClientCredentials);
        }
        
        public RemCarneServicePortTypeClient(EndpointConfiguration endpointConfiguration) : 
                base(RemCarneServicePortTypeClient.GetBindingForEndpoint(endpointConfiguration), RemCarneServicePortTypeClient.GetEndpointAddress(endpointConfiguration))
        {
            this.Endpoint.Name = endpointConfiguration.ToString();
            ConfigureEndpoint(this.Endpoint, this.ClientCredentials);
        }
        
        public RemCarneServicePortTypeClient(EndpointConfiguration endpointConfiguration, string remoteAddress) : 
                base(RemCarneServicePortTypeClient.GetBindingForEndpoint(endpointConfiguration), new System.ServiceModel.EndpointAddress(remoteAddress))
        {
            this.Endpoint.Name = endpointConfiguration.ToString();
            ConfigureEndpoint(this.Endpoint, this.ClientCredentials);
        }
        
        public RemCarneServicePortTypeClient(EndpointConfiguration endpointConfiguration, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(RemCarneServicePortTypeClient.GetBindingForEndpoint(endpointConfiguration), remoteAddress)
        {
            this.Endpoint.Name = endpointConfiguration.ToString();
            ConfigureEndpoint(this.Endpoint, this.ClientCredentials);
        }
        
        public RemCarneServicePortTypeClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress)
        {
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<dummyResponse> WSREMCARNE.RemCarneServicePortType.dummyAsync(dummyRequest request)
        {
            return base.Channel.dummyAsync(request);
        }
        
        public System.Threading.Tasks.Task<dummyResponse> dummyAsync()
        {
            dummyRequest inValue = new dummyRequest();
            return ((WSREMCARNE.RemCarneServicePortType)(this)).dummyAsync(inValue);
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<generarRemitoResponse> WSREMCARNE.RemCarneServicePortType.generarRemitoAsync(generarRemitoRequest request)
        {
            return base.Channel.generarRemitoAsync(request);
        }
        
        public System.Threading.Tasks.Task<generarRemitoResponse> generarRemitoAsync(AuthRequestType authRequest, long idReq, RemitoType remito)
        {
            generarRemitoRequest inValue = new generarRemitoRequest();
            inValue.authRequest = authRequest;
            inValue.idReq = idReq;
            inValue.remito = remito;
            return ((WSREMCARNE.RemCarneServicePortType)(this)).generarRemitoAsync(inValue);
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<autorizarRemitoResponse> WSREMCARNE.RemCarneServicePortType.autorizarRemitoAsync(autorizarRemitoRequest request)
        {
            return base.Channel.autorizarRemitoAsync(request);
        }
        
        public System.Threading.Tasks.Task<autorizarRemitoResponse> autorizarRemitoAsync(AuthRequestType authRequest, long codRemito, AutorizacionSimpleType estado)
        {
            autorizarRemitoRequest inValue = new autorizarRemitoRequest();
            inValue.authRequest = authRequest;
            inValue.codRemito = codRemito;
            inValue.estado = estado;
            return ((WSREMCARNE.RemCarneServicePortType)(this)).autorizarRemitoAsync(inValue);
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<anularRemitoResponse> WSREMCARNE.RemCarneServicePortType.anularRemitoAsync(anularRemitoRequest request)
        {
            return base.Channel.anularRemitoAsync(request);
        }
        
        public System.Threading.Tasks.Task<anularRemitoResponse> anularRemitoAsync(AuthRequestType authRequest, long codRemito)
        {
            anularRemitoRequest inValue = new anularRemitoRequest();
            inValue.authRequest = authRequest;
            inValue.codRemito = codRemito;
            return ((WSREMCARNE.RemCarneServicePortType)(this)).anularRemitoAsync(inValue);
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<emitirRemitoResponse> WSREMCARNE.RemCarneServicePortType.emitirRemitoAsync(emitirRemitoRequest request)
        {
            return base.Channel.emitirRemitoAsync(request);
        }
        
        public System.Threading.Tasks.Task<emitirRemitoResponse> emitirRemitoAsync(AuthRequestType authRequest, long codRemito, ViajeType viaje)
        {
            emitirRemitoRequest inValue = new emitirRemitoRequest();
            inValue.authRequest = authRequest;
            inValue.codRemito = codRemito;
            inValue.viaje = viaje;
            return ((WSREMCARNE.RemCarneServicePortType)(this)).emitirRemitoAsync(inValue);
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<registrarRecepcionResponse> WSREMCARNE.RemCarneServicePortType.registrarRecepcionAsync(registrarRecepcionRequest request)
        {
            return base.Channel.registrarRecepcionAsync(request);
        }
        
        public System.Threading.Tasks.Task<registrarRecepcionResponse> registrarRecepcionAsync(AuthRequestType authRequest, long codRemito, EstadoRecepcionSimpleType estado, RecepcionMercaderiaType[] arrayRecepcionMercaderia, short categoriaReceptor)
        {
            registrarRecepcionRequest inValue = new registrarRecepcionRequest();
            inValue.authRequest = authRequest;
            inValue.codRemito = codRemito;
            inValue.estado = estado;
            inValue.arrayRecepcionMercaderia = arrayRecepcionMercaderia;
            inValue.categoriaReceptor = categoriaReceptor;
            return ((WSREMCARNE.RemCarneServicePortType)(this)).registrarRecepcionAsync(inValue);
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<modificarViajeResponse> WSREMCARNE.RemCarneServicePortType.modificarViajeAsync(modificarViajeRequest request)
        {
            return base.Channel.modificarViajeAsync(request);
        }
        
        public System.Threading.Tasks.Task<modificarViajeResponse> modificarViajeAsync(AuthRequestType authRequest, long codRemito, long cuitTransportista, long cuitConductor, VehiculoType vehiculo)
        {
            modificarViajeRequest inValue = new modificarViajeRequest();
            inValue.authRequest = authRequest;
            inValue.codRemito = codRemito;
            inValue.cuitTransportista = cuitTransportista;
            inValue.cuitConductor = cuitConductor;
            inValue.vehiculo = vehiculo;
            return ((WSREMCARNE.RemCarneServicePortType)(this)).modificarViajeAsync(inValue);
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<informarContingenciaResponse> WSREMCARNE.RemCarneServicePortType.informarContingenciaAsync(informarContingenciaRequest request)
        {
            return base.Channel.informarContingenciaAsync(request);
        }
        
        public System.Threading.Tasks.Task<informarContingenciaResponse> informarContingenciaAsync(AuthRequestType authRequest, long codRemito, ContingenciaType contingencia)
        {
            informarContingenciaRequest inValue = new informarContingenciaRequest();
            inValue.authRequest = authRequest;
            inValue.codRemito = codRemito;
            inValue.contingencia = contingencia;
            return ((WSREMCARNE.RemCarneServicePortType)(this)).informarContingenciaAsync(inValue);
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarUltimoRemitoEmitidoResponse> WSREMCARNE.RemCarneServicePortType.consultarUltimoRemitoEmitidoAsync(consultarUltimoRemitoEmitidoRequest request)
        {
            return base.Channel.consultarUltimoRemitoEmitidoAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarUltimoRemitoEmitidoResponse> consultarUltimoRemitoEmitidoAsync(AuthRequestType authRequest, short tipoComprobante, int puntoEmision)
        {
            consultarUltimoRemitoEmitidoRequest inValue = new consultarUltimoRemitoEmitidoRequest();
            inValue.authRequest = authRequest;
            inValue.tipoComprobante = tipoComprobante;
            inValue.puntoEmision = puntoEmision;
            return ((WSREMCARNE.RemCarneServicePortType)(this)).consultarUltimoRemitoEmitidoAsync(inValue);
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarRemitoResponse> WSREMCARNE.RemCarneServicePortType.consultarRemitoAsync(consultarRemitoRequest request)
        {
            return base.Channel.consultarRemitoAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarRemitoResponse> consultarRemitoAsync(AuthRequestType authRequest, long codRemito, long idReq, long cuitEmisor, short tipoComprobante, int puntoEmision, long nroComprobante)
        {
            consultarRemitoRequest inValue = new consultarRemitoRequest();
            inValue.authRequest = authRequest;
            inValue.codRemito = codRemito;
            inValue.idReq = idReq;
            inValue.cuitEmisor = cuitEmisor;
            inValue.tipoComprobante = tipoComprobante;
            inValue.puntoEmision = puntoEmision;
            inValue.nroComprobante = nroComprobante;
            return ((WSREMCARNE.RemCarneServicePortType)(this)).consultarRemitoAsync(inValue);
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarTiposComprobanteResponse> WSREMCARNE.RemCarneServicePortType.consultarTiposComprobanteAsync(consultarTiposComprobanteRequest request)
        {
            return base.Channel.consultarTiposComprobanteAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarTiposComprobanteResponse> consultarTiposComprobanteAsync(AuthRequestType authRequest)
        {
            consultarTiposComprobanteRequest inValue = new consultarTiposComprobanteRequest();
            inValue.authRequest = authRequest;
            return ((WSREMCARNE.RemCarneServicePortType)(this)).consultarTiposComprobanteAsync(inValue);
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarTiposEstadoResponse> WSREMCARNE.RemCarneServicePortType.consultarTiposEstadoAsync(consultarTiposEstadoRequest request)
        {
            return base.Channel.consultarTiposEstadoAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarTiposEstadoResponse> consultarTiposEstadoAsync(AuthRequestType authRequest)
        {
            consultarTiposEstadoRequest inValue = new consultarTiposEstadoRequest();
            inValue.authRequest = authRequest;
            return ((WSREMCARNE.RemCarneServicePortType)(this)).consultarTiposEstadoAsync(inValue);
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarTiposCategoriaReceptorResponse> WSREMCARNE.RemCarneServicePortType.consultarTiposCategoriaReceptorAsync(consultarTiposCategoriaReceptorRequest request)
        {
            return base.Channel.consultarTiposCategoriaReceptorAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarTiposCategoriaReceptorResponse> consultarTiposCategoriaReceptorAsync(AuthRequestType authRequest)
        {
            consultarTiposCategoriaReceptorRequest inValue = new consultarTiposCategoriaReceptorRequest();
            inValue.authRequest = authRequest;
            return ((WSREMCARNE.RemCarneServicePortType)(this)).consultarTiposCategoriaReceptorAsync(inValue);
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarTiposCategoriaEmisorResponse> WSREMCARNE.RemCarneServicePortType.consultarTiposCategoriaEmisorAsync(consultarTiposCategoriaEmisorRequest request)
        {
            return base.Channel.consultarTiposCategoriaEmisorAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarTiposCategoriaEmisorResponse> consultarTiposCategoriaEmisorAsync(AuthRequestType authRequest)
        {
            consultarTiposCategoriaEmisorRequest inValue = new consultarTiposCategoriaEmisorRequest();
            inValue.authRequest = authRequest;
            return ((WSREMCARNE.RemCarneServicePortType)(this)).consultarTiposCategoriaEmisorAsync(inValue);
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarTiposContingenciaResponse> WSREMCARNE.RemCarneServicePortType.consultarTiposContingenciaAsync(consultarTiposContingenciaRequest request)
        {
            return base.Channel.consultarTiposContingenciaAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarTiposContingenciaResponse> consultarTiposContingenciaAsync(AuthRequestType authRequest)
        {
            consultarTiposContingenciaRequest inValue = new consultarTiposContingenciaRequest();
            inValue.authRequest = authRequest;
            return ((WSREMCARNE.RemCarneServicePortType)(this)).consultarTiposContingenciaAsync(inValue);
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarCodigosDomicilioResponse> WSREMCARNE.RemCarneServicePortType.consultarCodigosDomicilioAsync(consultarCodigosDomicilioRequest request)
        {
            return base.Channel.consultarCodigosDomicilioAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarCodigosDomicilioResponse> consultarCodigosDomicilioAsync(AuthRequestType authRequest, long cuitTitularDomicilio)
        {
            consultarCodigosDomicilioRequest inValue = new consultarCodigosDomicilioRequest();
            inValue.authRequest = authRequest;
            inValue.cuitTitularDomicilio = cuitTitularDomicilio;
            return ((WSREMCARNE.RemCarneServicePortType)(this)).consultarCodigosDomicilioAsync(inValue);
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarPuntosEmisionResponse> WSREMCARNE.RemCarneServicePortType.consultarPuntosEmisionAsync(consultarPuntosEmisionRequest request)
        {
            return base.Channel.consultarPuntosEmisionAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarPuntosEmisionResponse> consultarPuntosEmisionAsync(AuthRequestType authRequest)
        {
            consultarPuntosEmisionRequest inValue = new consultarPuntosEmisionRequest();
            inValue.authRequest = authRequest;
            return ((WSREMCARNE.RemCarneServicePortType)(this)).consultarPuntosEmisionAsync(inValue);
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarTiposCarneResponse> WSREMCARNE.RemCarneServicePortType.consultarTiposCarneAsync(consultarTiposCarneRequest request)
        {
            return base.Channel.consultarTiposCarneAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarTiposCarneResponse> consultarTiposCarneAsync(AuthRequestType authRequest, string codGrupoCarne)
        {
            consultarTiposCarneRequest inValue = new consultarTiposCarneRequest();
            inValue.authRequest = authRequest;
            inValue.codGrupoCarne = codGrupoCarne;
            return ((WSREMCARNE.RemCarneServicePortType)(this)).consultarTiposCarneAsync(inValue);
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarGruposCarneResponse> WSREMCARNE.RemCarneServicePortType.consultarGruposCarneAsync(consultarGruposCarneRequest request)
        {
            return base.Channel.consultarGruposCarneAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarGruposCarneResponse> consultarGruposCarneAsync(AuthRequestType authRequest)
        {
            consultarGruposCarneRequest inValue = new consultarGruposCarneRequest();
            inValue.authRequest = authRequest;
            return ((WSREMCARNE.RemCarneServicePortType)(this)).consultarGruposCarneAsync(inValue);
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarRemitosEmisorResponse> WSREMCARNE.RemCarneServicePortType.consultarRemitosEmisorAsync(consultarRemitosEmisorRequest request)
        {
            return base.Channel.consultarRemitosEmisorAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarRemitosEmisorResponse> consultarRemitosEmisorAsync(AuthRequestType authRequest, RangoFechasType rangoFechas, int puntoEmision, short tipoComprobante, string estado, short nroPagina)
        {
            consultarRemitosEmisorRequest inValue = new consultarRemitosEmisorRequest();
            inValue.authRequest = authRequest;
            inValue.rangoFechas = rangoFechas;
            inValue.puntoEmision = puntoEmision;
            inValue.tipoComprobante = tipoComprobante;
            inValue.estado = estado;
            inValue.nroPagina = nroPagina;
            return ((WSREMCARNE.RemCarneServicePortType)(this)).consultarRemitosEmisorAsync(inValue);
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarRemitosAutorizadorResponse> WSREMCARNE.RemCarneServicePortType.consultarRemitosAutorizadorAsync(consultarRemitosAutorizadorRequest request)
        {
            return base.Channel.consultarRemitosAutorizadorAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarRemitosAutorizadorResponse> consultarRemitosAutorizadorAsync(AuthRequestType authRequest, RolAutorizadorSimpleType rolAutorizador, EstadoAutorizacionSimpleType estadoAutorizacion, RangoFechasType rangoFechas, long cuitEmisor, short nroPagina)
        {
            consultarRemitosAutorizadorRequest inValue = new consultarRemitosAutorizadorRequest();
            inValue.authRequest = authRequest;
            inValue.rolAutorizador = rolAutorizador;
            inValue.estadoAutorizacion = estadoAutorizacion;
            inValue.rangoFechas = rangoFechas;
            inValue.cuitEmisor = cuitEmisor;
            inValue.nroPagina = nroPagina;
            return ((WSREMCARNE.RemCarneServicePortType)(this)).consultarRemitosAutorizadorAsync(inValue);
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarRemitosReceptorResponse> WSREMCARNE.RemCarneServicePortType.consultarRemitosReceptorAsync(consultarRemitosReceptorRequest request)
        {
            return base.Channel.consultarRemitosReceptorAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarRemitosReceptorResponse> consultarRemitosReceptorAsync(AuthRequestType authRequest, EstadoRecepcionSimpleType estadoRecepcion, long cuitEmisor, RangoFechasType rangoFechas, short nroPagina)
        {
            consultarRemitosReceptorRequest inValue = new consultarRemitosReceptorRequest();
            inValue.authRequest = authRequest;
            inValue.estadoRecepcion = estadoRecepcion;
            inValue.cuitEmisor = cuitEmisor;
            inValue.rangoFechas = rangoFechas;
            inValue.nroPagina = nroPagina;
            return ((WSREMCARNE.RemCarneServicePortType)(this)).consultarRemitosReceptorAsync(inValue);
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarEstadosRemitoResponse> WSREMCARNE.RemCarneServicePortType.consultarEstadosRemitoAsync(consultarEstadosRemitoRequest request)
        {
            return base.Channel.consultarEstadosRemitoAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarEstadosRemitoResponse> consultarEstadosRemitoAsync(AuthRequestType authRequest, long codRemito, long idReq, long cuitEmisor, short tipoComprobante, int puntoEmision, long nroComprobante)
        {
            consultarEstadosRemitoRequest inValue = new consultarEstadosRemitoRequest();
            inValue.authRequest = authRequest;
            inValue.codRemito = codRemito;
            inValue.idReq = idReq;
            inValue.cuitEmisor = cuitEmisor;
            inValue.tipoComprobante = tipoComprobante;
            inValue.puntoEmision = puntoEmision;
            inValue.nroComprobante = nroComprobante;
            return ((WSREMCARNE.RemCarneServicePortType)(this)).consultarEstadosRemitoAsync(inValue);
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<generarRemitoRecNoCategResponse> WSREMCARNE.RemCarneServicePortType.generarRemitoRecNoCategAsync(generarRemitoRecNoCategRequest request)
        {
            return base.Channel.generarRemitoRecNoCategAsync(request);
        }
        
        public System.Threading.Tasks.Task<generarRemitoRecNoCategResponse> generarRemitoRecNoCategAsync(AuthRequestType authRequest, long idReq, RemitoNoCategType remito)
        {
            generarRemitoRecNoCategRequest inValue = new generarRemitoRecNoCategRequest();
            inValue.authRequest = authRequest;
            inValue.idReq = idReq;
            inValue.remito = remito;
            return ((WSREMCARNE.RemCarneServicePortType)(this)).generarRemitoRecNoCategAsync(inValue);
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarProvinciasResponse> WSREMCARNE.RemCarneServicePortType.consultarProvinciasAsync(consultarProvinciasRequest request)
        {
            return base.Channel.consultarProvinciasAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarProvinciasResponse> consultarProvinciasAsync(AuthRequestType authRequest)
        {
            consultarProvinciasRequest inValue = new consultarProvinciasRequest();
            inValue.authRequest = authRequest;
            return ((WSREMCARNE.RemCarneServicePortType)(this)).consultarProvinciasAsync(inValue);
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<generarRemitoRecNoCategImporteResponse> WSREMCARNE.RemCarneServicePortType.generarRemitoRecNoCategImporteAsync(generarRemitoRecNoCategImporteRequest request)
        {
            return base.Channel.generarRemitoRecNoCategImporteAsync(request);
        }
        
        public System.Threading.Tasks.Task<generarRemitoRecNoCategImporteResponse> generarRemitoRecNoCategImporteAsync(AuthRequestType authRequest, long idReq, RemitoNoCategImporteType remito)
        {
            generarRemitoRecNoCategImporteRequest inValue = new generarRemitoRecNoCategImporteRequest();
            inValue.authRequest = authRequest;
            inValue.idReq = idReq;
            inValue.remito = remito;
            return ((WSREMCARNE.RemCarneServicePortType)(this)).generarRemitoRecNoCategImporteAsync(inValue);
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<generarRemitoImporteResponse> WSREMCARNE.RemCarneServicePortType.generarRemitoImporteAsync(generarRemitoImporteRequest request)
        {
            return base.Channel.generarRemitoImporteAsync(request);
        }
        
        public System.Threading.Tasks.Task<generarRemitoImporteResponse> generarRemitoImporteAsync(AuthRequestType authRequest, long idReq, RemitoImporteType remito)
        {
            generarRemitoImporteRequest inValue = new generarRemitoImporteRequest();
            inValue.authRequest = authRequest;
            inValue.idReq = idReq;
            inValue.remito = remito;
            return ((WSREMCARNE.RemCarneServicePortType)(this)).generarRemitoImporteAsync(inValue);
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarRemitoImporteResponse> WSREMCARNE.RemCarneServicePortType.consultarRemitoImporteAsync(consultarRemitoImporteRequest request)
        {
            return base.Channel.consultarRemitoImporteAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarRemitoImporteResponse> consultarRemitoImporteAsync(AuthRequestType authRequest, long codRemito, long idReq, long cuitEmisor, short tipoComprobante, int puntoEmision, long nroComprobante)
        {
            consultarRemitoImporteRequest inValue = new consultarRemitoImporteRequest();
            inValue.authRequest = authRequest;
            inValue.codRemito = codRemito;
            inValue.idReq = idReq;
            inValue.cuitEmisor = cuitEmisor;
            inValue.tipoComprobante = tipoComprobante;
            inValue.puntoEmision = puntoEmision;
            inValue.nroComprobante = nroComprobante;
            return ((WSREMCARNE.RemCarneServicePortType)(this)).consultarRemitoImporteAsync(inValue);
        }
        
        [EditorBrowsableAttribute(EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<consultarReceptoresValidosResponse> WSREMCARNE.RemCarneServicePortType.consultarReceptoresValidosAsync(consultarReceptoresValidosRequest request)
        {
            return base.Channel.consultarReceptoresValidosAsync(request);
        }
        
        public System.Threading.Tasks.Task<consultarReceptoresValidosResponse> consultarReceptoresValidosAsync(AuthRequestType authRequest, ReceptoresType[] arrayReceptores)
        {
            consultarReceptoresValidosRequest inValue = new consultarReceptoresValidosRequest();
            inValue.authRequest = authRequest;
            inValue.arrayReceptores = arrayReceptores;
            return ((WSREMCARNE.RemCarneServicePortType)(this)).consultarReceptoresValidosAsync(inValue);
        }
        
        public virtual System.Threading.Tasks.Task OpenAsync()
        {
            return System.Threading.Tasks.Task.Factory.FromAsync(((System.ServiceModel.ICommunicationObject)(this)).BeginOpen(null, null), new System.Action<System.IAsyncResult>(((System.ServiceModel.ICommunicationObject)(this)).EndOpen));
        }
        
        public virtual System.Threading.Tasks.Task CloseAsync()
        {
            return System.Threading.Tasks.Task.Factory.FromAsync(((System.ServiceModel.ICommunicationObject)(this)).BeginClose(null, null), new System.Action<System.IAsyncResult>(((System.ServiceModel.ICommunicationObject)(this)).EndClose));
        }
        
        private static System.ServiceModel.Channels.Binding GetBindingForEndpoint(EndpointConfiguration endpointConfiguration)
        {
            if ((endpointConfiguration == EndpointConfiguration.RemCarneServiceSOAP))
            {
                System.ServiceModel.BasicHttpBinding result = new System.ServiceModel.BasicHttpBinding();
                result.MaxBufferSize = int.MaxValue;
                result.ReaderQuotas = System.Xml.XmlDictionaryReaderQuotas.Max;
                result.MaxReceivedMessageSize = 2147483647;
                result.AllowCookies = true;
                result.Security.Mode = System.ServiceModel.BasicHttpSecurityMode.Transport;
                return result;
            }
            throw new System.InvalidOperationException(string.Format("Could not find endpoint with name \'{0}\'.", endpointConfiguration));
        }
        
        private static System.ServiceModel.EndpointAddress GetEndpointAddress(EndpointConfiguration endpointConfiguration)
        {
            if ((endpointConfiguration == EndpointConfiguration.RemCarneServiceSOAP))
            {
                return new System.ServiceModel.EndpointAddress("https://fwshomo.afip.gov.ar/wsremcarne/RemCarneService");
            }
            throw new System.InvalidOperationException(string.Format("Could not find endpoint with name \'{0}\'.", endpointConfiguration));
        }
        
        private static System.ServiceModel.Channels.Binding GetDefaultBinding()
        {
            return RemCarneServicePortTypeClient.GetBindingForEndpoint(EndpointConfiguration.RemCarneServiceSOAP);
        }
        
        private static System.ServiceModel.EndpointAddress GetDefaultEndpointAddress()
        {
            return RemCarneServicePortTypeClient.GetEndpointAddress(EndpointConfiguration.RemCarneServiceSOAP);
        }
        
        public enum EndpointConfiguration
        {
            
            RemCarneServiceSOAP,
        }
    }
}
