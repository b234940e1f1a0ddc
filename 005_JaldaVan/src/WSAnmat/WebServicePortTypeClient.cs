namespace JaldaVan.WSAnmat {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class WebServicePortTypeClient : System.ServiceModel.ClientBase<IWebServicePortType>, IWebServicePortType {
        
        public WebServicePortTypeClient() {
        }
        
        public WebServicePortTypeClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public WebServicePortTypeClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public WebServicePortTypeClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public WebServicePortTypeClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        JaldaVan.WSAnmat.sendMedicamentosFraccionResponse JaldaVan.WSAnmat.IWebServicePortType.sendMedicamentosFraccion(JaldaVan.WSAnmat.sendMedicamentosFraccion request) {
            return base.Channel.sendMedicamentosFraccion(request);
        }
        
        public JaldaVan.WSAnmat.webServiceResult sendMedicamentosFraccion(JaldaVan.WSAnmat.medicamentosDTOFraccion[] arg0, string arg1, string arg2) {
            JaldaVan.WSAnmat.sendMedicamentosFraccion inValue = new JaldaVan.WSAnmat.sendMedicamentosFraccion();
            inValue.arg0 = arg0;
            inValue.arg1 = arg1;
            inValue.arg2 = arg2;
            JaldaVan.WSAnmat.sendMedicamentosFraccionResponse retVal = ((JaldaVan.WSAnmat.IWebServicePortType)(this)).sendMedicamentosFraccion(inValue);
            return retVal.@return;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<JaldaVan.WSAnmat.sendMedicamentosFraccionResponse> JaldaVan.WSAnmat.IWebServicePortType.sendMedicamentosFraccionAsync(JaldaVan.WSAnmat.sendMedicamentosFraccion request) {
            return base.Channel.sendMedicamentosFraccionAsync(request);
        }
        
        public System.Threading.Tasks.Task<JaldaVan.WSAnmat.sendMedicamentosFraccionResponse> sendMedicamentosFraccionAsync(JaldaVan.WSAnmat.medicamentosDTOFraccion[] arg0, string arg1, string arg2) {
            JaldaVan.WSAnmat.sendMedicamentosFraccion inValue = new JaldaVan.WSAnmat.sendMedicamentosFraccion();
            inValue.arg0 = arg0;
            inValue.arg1 = arg1;
            inValue.arg2 = arg2;
            return ((JaldaVan.WSAnmat.IWebServicePortType)(this)).sendMedicamentosFraccionAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        JaldaVan.WSAnmat.sendConfirmaTransaccResponse JaldaVan.WSAnmat.IWebServicePortType.sendConfirmaTransacc(JaldaVan.WSAnmat.sendConfirmaTransacc request) {
            return base.Channel.sendConfirmaTransacc(request);
        }
        
        public JaldaVan.WSAnmat.webServiceConfirmResult sendConfirmaTransacc(string arg0, string arg1, JaldaVan.WSAnmat.confirmacionTransaccionDTO[] arg2) {
            JaldaVan.WSAnmat.sendConfirmaTransacc inValue = new JaldaVan.WSAnmat.sendConfirmaTransacc();
            inValue.arg0 = arg0;
            inValue.arg1 = arg1;
            inValue.arg2 = arg2;
            JaldaVan.WSAnmat.sendConfirmaTransaccResponse retVal = ((JaldaVan.WSAnmat.IWebServicePortType)(this)).sendConfirmaTransacc(inValue);
            return retVal.@return;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<JaldaVan.WSAnmat.sendConfirmaTransaccResponse> JaldaVan.WSAnmat.IWebServicePortType.sendConfirmaTransaccAsync(JaldaVan.WSAnmat.sendConfirmaTransacc request) {
            return base.Channel.sendConfirmaTransaccAsync(request);
        }
        
        public System.Threading.Tasks.Task<JaldaVan.WSAnmat.sendConfirmaTransaccResponse> sendConfirmaTransaccAsync(string arg0, string arg1, JaldaVan.WSAnmat.confirmacionTransaccionDTO[] arg2) {
            JaldaVan.WSAnmat.sendConfirmaTransacc inValue = new JaldaVan.WSAnmat.sendConfirmaTransacc();
            inValue.arg0 = arg0;
            inValue.arg1 = arg1;
            inValue.arg2 = arg2;
            return ((JaldaVan.WSAnmat.IWebServicePortType)(this)).sendConfirmaTransaccAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        JaldaVan.WSAnmat.sendCancelacTransaccResponse JaldaVan.WSAnmat.IWebServicePortType.sendCancelacTransacc(JaldaVan.WSAnmat.sendCancelacTransacc request) {
            return base.Channel.sendCancelacTransacc(request);
        }
        
        public JaldaVan.WSAnmat.webServiceResult sendCancelacTransacc(long arg0, string arg1, string arg2) {
            JaldaVan.WSAnmat.sendCancelacTransacc inValue = new JaldaVan.WSAnmat.sendCancelacTransacc();
            inValue.arg0 = arg0;
            inValue.arg1 = arg1;
            inValue.arg2 = arg2;
            JaldaVan.WSAnmat.sendCancelacTransaccResponse retVal = ((JaldaVan.WSAnmat.IWebServicePortType)(this)).sendCancelacTransacc(inValue);
            return retVal.@return;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<JaldaVan.WSAnmat.sendCancelacTransaccResponse> JaldaVan.WSAnmat.IWebServicePortType.sendCancelacTransaccAsync(JaldaVan.WSAnmat.sendCancelacTransacc request) {
            return base.Channel.sendCancelacTransaccAsync(request);
        }
        
        public System.Threading.Tasks.Task<JaldaVan.WSAnmat.sendCancelacTransaccResponse> sendCancelacTransaccAsync(long arg0, string arg1, string arg2) {
            JaldaVan.WSAnmat.sendCancelacTransacc inValue = new JaldaVan.WSAnmat.sendCancelacTransacc();
            inValue.arg0 = arg0;
            inValue.arg1 = arg1;
            inValue.arg2 = arg2;
            return ((JaldaVan.WSAnmat.IWebServicePortType)(this)).sendCancelacTransaccAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        JaldaVan.WSAnmat.getTransaccionesNoConfirmadasResponse JaldaVan.WSAnmat.IWebServicePortType.getTransaccionesNoConfirmadas(JaldaVan.WSAnmat.getTransaccionesNoConfirmadas request) {
            return base.Channel.getTransaccionesNoConfirmadas(request);
        }
        
        public JaldaVan.WSAnmat.transaccionesNoConfirmadasWSResult getTransaccionesNoConfirmadas(string arg0, string arg1, long arg2, string arg3, string arg4, string arg5, string arg6, long arg7, string arg8, string arg9, string arg10, string arg11, string arg12, string arg13, string arg14, string arg15, long arg16, string arg17, string arg18, long arg19, long arg20) {
            JaldaVan.WSAnmat.getTransaccionesNoConfirmadas inValue = new JaldaVan.WSAnmat.getTransaccionesNoConfirmadas();
            inValue.arg0 = arg0;
            inValue.arg1 = arg1;
            inValue.arg2 = arg2;
            inValue.arg3 = arg3;
            inValue.arg4 = arg4;
            inValue.arg5 = arg5;
            inValue.arg6 = arg6;
            inValue.arg7 = arg7;
            inValue.arg8 = arg8;
            inValue.arg9 = arg9;
            inValue.arg10 = arg10;
            inValue.arg11 = arg11;
            inValue.arg12 = arg12;
            inValue.arg13 = arg13;
            inValue.arg14 = arg14;
            inValue.arg15 = arg15;
            inValue.arg16 = arg16;
            inValue.arg17 = arg17;
            inValue.arg18 = arg18;
            inValue.arg19 = arg19;
            inValue.arg20 = arg20;
            JaldaVan.WSAnmat.getTransaccionesNoConfirmadasResponse retVal = ((JaldaVan.WSAnmat.IWebServicePortType)(this)).getTransaccionesNoConfirmadas(inValue);
            return retVal.@return;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<JaldaVan.WSAnmat.getTransaccionesNoConfirmadasResponse> JaldaVan.WSAnmat.IWebServicePortType.getTransaccionesNoConfirmadasAsync(JaldaVan.WSAnmat.getTransaccionesNoConfirmadas request) {
            return base.Channel.getTransaccionesNoConfirmadasAsync(request);
        }
        
        public System.Threading.Tasks.Task<JaldaVan.WSAnmat.getTransaccionesNoConfirmadasResponse> getTransaccionesNoConfirmadasAsync(string arg0, string arg1, long arg2, string arg3, string arg4, string arg5, string arg6, long arg7, string arg8, string arg9, string arg10, string arg11, string arg12, string arg13, string arg14, string arg15, long arg16, string arg17, string arg18, long arg19, long arg20) {
            JaldaVan.WSAnmat.getTransaccionesNoConfirmadas inValue = new JaldaVan.WSAnmat.getTransaccionesNoConfirmadas();
            inValue.arg0 = arg0;
            inValue.arg1 = arg1;
            inValue.arg2 = arg2;
            inValue.arg3 = arg3;
            inValue.arg4 = arg4;
            inValue.arg5 = arg5;
            inValue.arg6 = arg6;
            inValue.arg7 = arg7;
            inValue.arg8 = arg8;
            inValue.arg9 = arg9;
            inValue.arg10 = arg10;
            inValue.arg11 = arg11;
            inValue.arg12 = arg12;
            inValue.arg13 = arg13;
            inValue.arg14 = arg14;
            inValue.arg15 = arg15;
            inValue.arg16 = arg16;
            inValue.arg17 = arg17;
            inValue.arg18 = arg18;
            inValue.arg19 = arg19;
            inValue.arg20 = arg20;
            return ((JaldaVan.WSAnmat.IWebServicePortType)(this)).getTransaccionesNoConfirmadasAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        JaldaVan.WSAnmat.sendAlertaTransaccResponse JaldaVan.WSAnmat.IWebServicePortType.sendAlertaTransacc(JaldaVan.WSAnmat.sendAlertaTransacc request) {
            return base.Channel.sendAlertaTransacc(request);
        }
        
        public JaldaVan.WSAnmat.webServiceResult sendAlertaTransacc(string arg0, string arg1, long[] arg2) {
            JaldaVan.WSAnmat.sendAlertaTransacc inValue = new JaldaVan.WSAnmat.sendAlertaTransacc();
            inValue.arg0 = arg0;
            inValue.arg1 = arg1;
            inValue.arg2 = arg2;
            JaldaVan.WSAnmat.sendAlertaTransaccResponse retVal = ((JaldaVan.WSAnmat.IWebServicePortType)(this)).sendAlertaTransacc(inValue);
            return retVal.@return;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<JaldaVan.WSAnmat.sendAlertaTransaccResponse> JaldaVan.WSAnmat.IWebServicePortType.sendAlertaTransaccAsync(JaldaVan.WSAnmat.sendAlertaTransacc request) {
            return base.Channel.sendAlertaTransaccAsync(request);
        }
        
        public System.Threading.Tasks.Task<JaldaVan.WSAnmat.sendAlertaTransaccResponse> sendAlertaTransaccAsync(string arg0, string arg1, long[] arg2) {
            JaldaVan.WSAnmat.sendAlertaTransacc inValue = new JaldaVan.WSAnmat.sendAlertaTransacc();
            inValue.arg0 = arg0;
            inValue.arg1 = arg1;
            inValue.arg2 = arg2;
            return ((JaldaVan.WSAnmat.IWebServicePortType)(this)).sendAlertaTransaccAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        JaldaVan.WSAnmat.sendMedicamentosResponse JaldaVan.WSAnmat.IWebServicePortType.sendMedicamentos(JaldaVan.WSAnmat.sendMedicamentos request) {
            return base.Channel.sendMedicamentos(request);
        }
        
        public JaldaVan.WSAnmat.webServiceResult sendMedicamentos(JaldaVan.WSAnmat.medicamentosDTO[] arg0, string arg1, string arg2) {
            JaldaVan.WSAnmat.sendMedicamentos inValue = new JaldaVan.WSAnmat.sendMedicamentos();
            inValue.arg0 = arg0;
            inValue.arg1 = arg1;
            inValue.arg2 = arg2;
            JaldaVan.WSAnmat.sendMedicamentosResponse retVal = ((JaldaVan.WSAnmat.IWebServicePortType)(this)).sendMedicamentos(inValue);
            return retVal.@return;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<JaldaVan.WSAnmat.sendMedicamentosResponse> JaldaVan.WSAnmat.IWebServicePortType.sendMedicamentosAsync(JaldaVan.WSAnmat.sendMedicamentos request) {
            return base.Channel.sendMedicamentosAsync(request);
        }
        
        public System.Threading.Tasks.Task<JaldaVan.WSAnmat.sendMedicamentosResponse> sendMedicamentosAsync(JaldaVan.WSAnmat.medicamentosDTO[] arg0, string arg1, string arg2) {
            JaldaVan.WSAnmat.sendMedicamentos inValue = new JaldaVan.WSAnmat.sendMedicamentos();
            inValue.arg0 = arg0;
            inValue.arg1 = arg1;
            inValue.arg2 = arg2;
            return ((JaldaVan.WSAnmat.IWebServicePortType)(this)).sendMedicamentosAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        JaldaVan.WSAnmat.getConsultaStockResponse JaldaVan.WSAnmat.IWebServicePortType.getConsultaStock(JaldaVan.WSAnmat.getConsultaStock request) {
            return base.Channel.getConsultaStock(request);
        }
        
        public JaldaVan.WSAnmat.consultaStockWSResult getConsultaStock(string arg0, string arg1, string arg2, string arg3, string arg4, long arg5, string arg6, string arg7, string arg8, long arg9, long arg10) {
            JaldaVan.WSAnmat.getConsultaStock inValue = new JaldaVan.WSAnmat.getConsultaStock();
            inValue.arg0 = arg0;
            inValue.arg1 = arg1;
            inValue.arg2 = arg2;
            inValue.arg3 = arg3;
            inValue.arg4 = arg4;
            inValue.arg5 = arg5;
            inValue.arg6 = arg6;
            inValue.arg7 = arg7;
            inValue.arg8 = arg8;
            inValue.arg9 = arg9;
            inValue.arg10 = arg10;
            JaldaVan.WSAnmat.getConsultaStockResponse retVal = ((JaldaVan.WSAnmat.IWebServicePortType)(this)).getConsultaStock(inValue);
            return retVal.@return;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<JaldaVan.WSAnmat.getConsultaStockResponse> JaldaVan.WSAnmat.IWebServicePortType.getConsultaStockAsync(JaldaVan.WSAnmat.getConsultaStock request) {
            return base.Channel.getConsultaStockAsync(request);
        }
        
        public System.Threading.Tasks.Task<JaldaVan.WSAnmat.getConsultaStockResponse> getConsultaStockAsync(string arg0, string arg1, string arg2, string arg3, string arg4, long arg5, string arg6, string arg7, string arg8, long arg9, long arg10) {
            JaldaVan.WSAnmat.getConsultaStock inValue = new JaldaVan.WSAnmat.getConsultaStock();
            inValue.arg0 = arg0;
            inValue.arg1 = arg1;
            inValue.arg2 = arg2;
            inValue.arg3 = arg3;
            inValue.arg4 = arg4;
            inValue.arg5 = arg5;
            inValue.arg6 = arg6;
            inValue.arg7 = arg7;
            inValue.arg8 = arg8;
            inValue.arg9 = arg9;
            inValue.arg10 = arg10;
            return ((JaldaVan.WSAnmat.IWebServicePortType)(this)).getConsultaStockAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        JaldaVan.WSAnmat.getEnviosPropiosAlertadosResponse JaldaVan.WSAnmat.IWebServicePortType.getEnviosPropiosAlertados(JaldaVan.WSAnmat.getEnviosPropiosAlertados request) {
            return base.Channel.getEnviosPropiosAlertados(request);
        }
        
        public JaldaVan.WSAnmat.transaccionesNoConfirmadasWSResult getEnviosPropiosAlertados(string arg0, string arg1, long arg2, string arg3, string arg4, string arg5, string arg6, long arg7, string arg8, string arg9, string arg10, string arg11, string arg12, string arg13, long arg14, long arg15) {
            JaldaVan.WSAnmat.getEnviosPropiosAlertados inValue = new JaldaVan.WSAnmat.getEnviosPropiosAlertados();
            inValue.arg0 = arg0;
            inValue.arg1 = arg1;
            inValue.arg2 = arg2;
            inValue.arg3 = arg3;
            inValue.arg4 = arg4;
            inValue.arg5 = arg5;
            inValue.arg6 = arg6;
            inValue.arg7 = arg7;
            inValue.arg8 = arg8;
            inValue.arg9 = arg9;
            inValue.arg10 = arg10;
            inValue.arg11 = arg11;
            inValue.arg12 = arg12;
            inValue.arg13 = arg13;
            inValue.arg14 = arg14;
            inValue.arg15 = arg15;
            JaldaVan.WSAnmat.getEnviosPropiosAlertadosResponse retVal = ((JaldaVan.WSAnmat.IWebServicePortType)(this)).getEnviosPropiosAlertados(inValue);
            return retVal.@return;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<JaldaVan.WSAnmat.getEnviosPropiosAlertadosResponse> JaldaVan.WSAnmat.IWebServicePortType.getEnviosPropiosAlertadosAsync(JaldaVan.WSAnmat.getEnviosPropiosAlertados request) {
            return base.Channel.getEnviosPropiosAlertadosAsync(request);
        }
        
        public System.Threading.Tasks.Task<JaldaVan.WSAnmat.getEnviosPropiosAlertadosResponse> getEnviosPropiosAlertadosAsync(string arg0, string arg1, long arg2, string arg3, string arg4, string arg5, string arg6, long arg7, string arg8, string arg9, string arg10, string arg11, string arg12, string arg13, long arg14, long arg15) {
            JaldaVan.WSAnmat.getEnviosPropiosAlertados inValue = new JaldaVan.WSAnmat.getEnviosPropiosAlertados();
            inValue.arg0 = arg0;
            inValue.arg1 = arg1;
            inValue.arg2 = arg2;
            inValue.arg3 = arg3;
            inValue.arg4 = arg4;
            inValue.arg5 = arg5;
            inValue.arg6 = arg6;
            inValue.arg7 = arg7;
            inValue.arg8 = arg8;
            inValue.arg9 = arg9;
            inValue.arg10 = arg10;
            inValue.arg11 = arg11;
            inValue.arg12 = arg12;
            inValue.arg13 = arg13;
            inValue.arg14 = arg14;
            inValue.arg15 = arg15;
            return ((JaldaVan.WSAnmat.IWebServicePortType)(this)).getEnviosPropiosAlertadosAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        JaldaVan.WSAnmat.sendCancelacTransaccParcialResponse JaldaVan.WSAnmat.IWebServicePortType.sendCancelacTransaccParcial(JaldaVan.WSAnmat.sendCancelacTransaccParcial request) {
            return base.Channel.sendCancelacTransaccParcial(request);
        }
        
        public JaldaVan.WSAnmat.webServiceResult sendCancelacTransaccParcial(long arg0, string arg1, string arg2, string arg3, string arg4) {
            JaldaVan.WSAnmat.sendCancelacTransaccParcial inValue = new JaldaVan.WSAnmat.sendCancelacTransaccParcial();
            inValue.arg0 = arg0;
            inValue.arg1 = arg1;
            inValue.arg2 = arg2;
            inValue.arg3 = arg3;
            inValue.arg4 = arg4;
            JaldaVan.WSAnmat.sendCancelacTransaccParcialResponse retVal = ((JaldaVan.WSAnmat.IWebServicePortType)(this)).sendCancelacTransaccParcial(inValue);
            return retVal.@return;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<JaldaVan.WSAnmat.sendCancelacTransaccParcialResponse> JaldaVan.WSAnmat.IWebServicePortType.sendCancelacTransaccParcialAsync(JaldaVan.WSAnmat.sendCancelacTransaccParcial request) {
            return base.Channel.sendCancelacTransaccParcialAsync(request);
        }
        
        public System.Threading.Tasks.Task<JaldaVan.WSAnmat.sendCancelacTransaccParcialResponse> sendCancelacTransaccParcialAsync(long arg0, string arg1, string arg2, string arg3, string arg4) {
            JaldaVan.WSAnmat.sendCancelacTransaccParcial inValue = new JaldaVan.WSAnmat.sendCancelacTransaccParcial();
            inValue.arg0 = arg0;
            inValue.arg1 = arg1;
            inValue.arg2 = arg2;
            inValue.arg3 = arg3;
            inValue.arg4 = arg4;
            return ((JaldaVan.WSAnmat.IWebServicePortType)(this)).sendCancelacTransaccParcialAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        JaldaVan.WSAnmat.getTransaccionesWSResponse JaldaVan.WSAnmat.IWebServicePortType.getTransaccionesWS(JaldaVan.WSAnmat.getTransaccionesWS request) {
            return base.Channel.getTransaccionesWS(request);
        }
        
        public JaldaVan.WSAnmat.transaccionesWSResult getTransaccionesWS(string arg0, string arg1, long arg2, string arg3, string arg4, string arg5, long arg6, string arg7, string arg8, string arg9, string arg10, string arg11, string arg12, string arg13, string arg14, long arg15, long arg16, long arg17) {
            JaldaVan.WSAnmat.getTransaccionesWS inValue = new JaldaVan.WSAnmat.getTransaccionesWS();
            inValue.arg0 = arg0;
            inValue.arg1 = arg1;
            inValue.arg2 = arg2;
            inValue.arg3 = arg3;
            inValue.arg4 = arg4;
            inValue.arg5 = arg5;
            inValue.arg6 = arg6;
            inValue.arg7 = arg7;
            inValue.arg8 = arg8;
            inValue.arg9 = arg9;
            inValue.arg10 = arg10;
            inValue.arg11 = arg11;
            inValue.arg12 = arg12;
            inValue.arg13 = arg13;
            inValue.arg14 = arg14;
            inValue.arg15 = arg15;
            inValue.arg16 = arg16;
            inValue.arg17 = arg17;
            JaldaVan.WSAnmat.getTransaccionesWSResponse retVal = ((JaldaVan.WSAnmat.IWebServicePortType)(this)).getTransaccionesWS(inValue);
            return retVal.@return;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<JaldaVan.WSAnmat.getTransaccionesWSResponse> JaldaVan.WSAnmat.IWebServicePortType.getTransaccionesWSAsync(JaldaVan.WSAnmat.getTransaccionesWS request) {
            return base.Channel.getTransaccionesWSAsync(request);
        }
        
        public System.Threading.Tasks.Task<JaldaVan.WSAnmat.getTransaccionesWSResponse> getTransaccionesWSAsync(string arg0, string arg1, long arg2, string arg3, string arg4, string arg5, long arg6, string arg7, string arg8, string arg9, string arg10, string arg11, string arg12, string arg13, string arg14, long arg15, long arg16, long arg17) {
            JaldaVan.WSAnmat.getTransaccionesWS inValue = new JaldaVan.WSAnmat.getTransaccionesWS();
            inValue.arg0 = arg0;
            inValue.arg1 = arg1;
            inValue.arg2 = arg2;
            inValue.arg3 = arg3;
            inValue.arg4 = arg4;
            inValue.arg5 = arg5;
            inValue.arg6 = arg6;
            inValue.arg7 = arg7;
            inValue.arg8 = arg8;
            inValue.arg9 = arg9;
            inValue.arg10 = arg10;
            inValue.arg11 = arg11;
            inValue.arg12 = arg12;
            inValue.arg13 = arg13;
            inValue.arg14 = arg14;
            inValue.arg15 = arg15;
            inValue.arg16 = arg16;
            inValue.arg17 = arg17;
            return ((JaldaVan.WSAnmat.IWebServicePortType)(this)).getTransaccionesWSAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        JaldaVan.WSAnmat.getCatalogoElectronicoByGTINResponse JaldaVan.WSAnmat.IWebServicePortType.getCatalogoElectronicoByGTIN(JaldaVan.WSAnmat.getCatalogoElectronicoByGTIN request) {
            return base.Channel.getCatalogoElectronicoByGTIN(request);
        }
        
        public JaldaVan.WSAnmat.catalogoGTINResult getCatalogoElectronicoByGTIN(string arg0, string arg1, string arg2, string arg3, string arg4, string arg5, long arg6, long arg7) {
            JaldaVan.WSAnmat.getCatalogoElectronicoByGTIN inValue = new JaldaVan.WSAnmat.getCatalogoElectronicoByGTIN();
            inValue.arg0 = arg0;
            inValue.arg1 = arg1;
            inValue.arg2 = arg2;
            inValue.arg3 = arg3;
            inValue.arg4 = arg4;
            inValue.arg5 = arg5;
            inValue.arg6 = arg6;
            inValue.arg7 = arg7;
            JaldaVan.WSAnmat.getCatalogoElectronicoByGTINResponse retVal = ((JaldaVan.WSAnmat.IWebServicePortType)(this)).getCatalogoElectronicoByGTIN(inValue);
            return retVal.@return;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<JaldaVan.WSAnmat.getCatalogoElectronicoByGTINResponse> JaldaVan.WSAnmat.IWebServicePortType.getCatalogoElectronicoByGTINAsync(JaldaVan.WSAnmat.getCatalogoElectronicoByGTIN request) {
            return base.Channel.getCatalogoElectronicoByGTINAsync(request);
        }
        
        public System.Threading.Tasks.Task<JaldaVan.WSAnmat.getCatalogoElectronicoByGTINResponse> getCatalogoElectronicoByGTINAsync(string arg0, string arg1, string arg2, string arg3, string arg4, string arg5, long arg6, long arg7) {
            JaldaVan.WSAnmat.getCatalogoElectronicoByGTIN inValue = new JaldaVan.WSAnmat.getCatalogoElectronicoByGTIN();
            inValue.arg0 = arg0;
            inValue.arg1 = arg1;
            inValue.arg2 = arg2;
            inValue.arg3 = arg3;
            inValue.arg4 = arg4;
            inValue.arg5 = arg5;
            inValue.arg6 = arg6;
            inValue.arg7 = arg7;
            return ((JaldaVan.WSAnmat.IWebServicePortType)(this)).getCatalogoElectronicoByGTINAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        JaldaVan.WSAnmat.getCatalogoElectronicoByGLNResponse JaldaVan.WSAnmat.IWebServicePortType.getCatalogoElectronicoByGLN(JaldaVan.WSAnmat.getCatalogoElectronicoByGLN request) {
            return base.Channel.getCatalogoElectronicoByGLN(request);
        }
        
        public JaldaVan.WSAnmat.catalogoGLNResult getCatalogoElectronicoByGLN(string arg0, string arg1, string arg2, string arg3, string arg4, long arg5, long arg6, long arg7, long arg8, string arg9) {
            JaldaVan.WSAnmat.getCatalogoElectronicoByGLN inValue = new JaldaVan.WSAnmat.getCatalogoElectronicoByGLN();
            inValue.arg0 = arg0;
            inValue.arg1 = arg1;
            inValue.arg2 = arg2;
            inValue.arg3 = arg3;
            inValue.arg4 = arg4;
            inValue.arg5 = arg5;
            inValue.arg6 = arg6;
            inValue.arg7 = arg7;
            inValue.arg8 = arg8;
            inValue.arg9 = arg9;
            JaldaVan.WSAnmat.getCatalogoElectronicoByGLNResponse retVal = ((JaldaVan.WSAnmat.IWebServicePortType)(this)).getCatalogoElectronicoByGLN(inValue);
            return retVal.@return;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<JaldaVan.WSAnmat.getCatalogoElectronicoByGLNResponse> JaldaVan.WSAnmat.IWebServicePortType.getCatalogoElectronicoByGLNAsync(JaldaVan.WSAnmat.getCatalogoElectronicoByGLN request) {
            return base.Channel.getCatalogoElectronicoByGLNAsync(request);
        }
        
        public System.Threading.Tasks.Task<JaldaVan.WSAnmat.getCatalogoElectronicoByGLNResponse> getCatalogoElectronicoByGLNAsync(string arg0, string arg1, string arg2, string arg3, string arg4, long arg5, long arg6, long arg7, long arg8, string arg9) {
            JaldaVan.WSAnmat.getCatalogoElectronicoByGLN inValue = new JaldaVan.WSAnmat.getCatalogoElectronicoByGLN();
            inValue.arg0 = arg0;
            inValue.arg1 = arg1;
            inValue.arg2 = arg2;
            inValue.arg3 = arg3;
            inValue.arg4 = arg4;
            inValue.arg5 = arg5;
            inValue.arg6 = arg6;
            inValue.arg7 = arg7;
            inValue.arg8 = arg8;
            inValue.arg9 = arg9;
            return ((JaldaVan.WSAnmat.IWebServicePortType)(this)).getCatalogoElectronicoByGLNAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        JaldaVan.WSAnmat.sendAsignarNroAutorizacionResponse JaldaVan.WSAnmat.IWebServicePortType.sendAsignarNroAutorizacion(JaldaVan.WSAnmat.sendAsignarNroAutorizacion request) {
            return base.Channel.sendAsignarNroAutorizacion(request);
        }
        
        public JaldaVan.WSAnmat.webServiceResult sendAsignarNroAutorizacion(string arg0, string arg1, string arg2, string arg3, string arg4) {
            JaldaVan.WSAnmat.sendAsignarNroAutorizacion inValue = new JaldaVan.WSAnmat.sendAsignarNroAutorizacion();
            inValue.arg0 = arg0;
            inValue.arg1 = arg1;
            inValue.arg2 = arg2;
            inValue.arg3 = arg3;
            inValue.arg4 = arg4;
            JaldaVan.WSAnmat.sendAsignarNroAutorizacionResponse retVal = ((JaldaVan.WSAnmat.IWebServicePortType)(this)).sendAsignarNroAutorizacion(inValue);
            return retVal.@return;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<JaldaVan.WSAnmat.sendAsignarNroAutorizacionResponse> JaldaVan.WSAnmat.IWebServicePortType.sendAsignarNroAutorizacionAsync(JaldaVan.WSAnmat.sendAsignarNroAutorizacion request) {
            return base.Channel.sendAsignarNroAutorizacionAsync(request);
        }
        
        public System.Threading.Tasks.Task<JaldaVan.WSAnmat.sendAsignarNroAutorizacionResponse> sendAsignarNroAutorizacionAsync(string arg0, string arg1, string arg2, string arg3, string arg4) {
            JaldaVan.WSAnmat.sendAsignarNroAutorizacion inValue = new JaldaVan.WSAnmat.sendAsignarNroAutorizacion();
            inValue.arg0 = arg0;
            inValue.arg1 = arg1;
            inValue.arg2 = arg2;
            inValue.arg3 = arg3;
            inValue.arg4 = arg4;
            return ((JaldaVan.WSAnmat.IWebServicePortType)(this)).sendAsignarNroAutorizacionAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        JaldaVan.WSAnmat.getConsultaNumeroAutorizacionResponse JaldaVan.WSAnmat.IWebServicePortType.getConsultaNumeroAutorizacion(JaldaVan.WSAnmat.getConsultaNumeroAutorizacion request) {
            return base.Channel.getConsultaNumeroAutorizacion(request);
        }
        
        public JaldaVan.WSAnmat.consultaNumeroAutorizacionDTO getConsultaNumeroAutorizacion(string arg0, string arg1, string arg2, string arg3) {
            JaldaVan.WSAnmat.getConsultaNumeroAutorizacion inValue = new JaldaVan.WSAnmat.getConsultaNumeroAutorizacion();
            inValue.arg0 = arg0;
            inValue.arg1 = arg1;
            inValue.arg2 = arg2;
            inValue.arg3 = arg3;
            JaldaVan.WSAnmat.getConsultaNumeroAutorizacionResponse retVal = ((JaldaVan.WSAnmat.IWebServicePortType)(this)).getConsultaNumeroAutorizacion(inValue);
            return retVal.@return;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<JaldaVan.WSAnmat.getConsultaNumeroAutorizacionResponse> JaldaVan.WSAnmat.IWebServicePortType.getConsultaNumeroAutorizacionAsync(JaldaVan.WSAnmat.getConsultaNumeroAutorizacion request) {
            return base.Channel.getConsultaNumeroAutorizacionAsync(request);
        }
        
        public System.Threading.Tasks.Task<JaldaVan.WSAnmat.getConsultaNumeroAutorizacionResponse> getConsultaNumeroAutorizacionAsync(string arg0, string arg1, string arg2, string arg3) {
            JaldaVan.WSAnmat.getConsultaNumeroAutorizacion inValue = new JaldaVan.WSAnmat.getConsultaNumeroAutorizacion();
            inValue.arg0 = arg0;
            inValue.arg1 = arg1;
            inValue.arg2 = arg2;
            inValue.arg3 = arg3;
            return ((JaldaVan.WSAnmat.IWebServicePortType)(this)).getConsultaNumeroAutorizacionAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        JaldaVan.WSAnmat.sendMedicamentosDHSerieResponse JaldaVan.WSAnmat.IWebServicePortType.sendMedicamentosDHSerie(JaldaVan.WSAnmat.sendMedicamentosDHSerie request) {
            return base.Channel.sendMedicamentosDHSerie(request);
        }
        
        public JaldaVan.WSAnmat.webServiceResult sendMedicamentosDHSerie(JaldaVan.WSAnmat.medicamentosDTODHSerie[] arg0, string arg1, string arg2) {
            JaldaVan.WSAnmat.sendMedicamentosDHSerie inValue = new JaldaVan.WSAnmat.sendMedicamentosDHSerie();
            inValue.arg0 = arg0;
            inValue.arg1 = arg1;
            inValue.arg2 = arg2;
            JaldaVan.WSAnmat.sendMedicamentosDHSerieResponse retVal = ((JaldaVan.WSAnmat.IWebServicePortType)(this)).sendMedicamentosDHSerie(inValue);
            return retVal.@return;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<JaldaVan.WSAnmat.sendMedicamentosDHSerieResponse> JaldaVan.WSAnmat.IWebServicePortType.sendMedicamentosDHSerieAsync(JaldaVan.WSAnmat.sendMedicamentosDHSerie request) {
            return base.Channel.sendMedicamentosDHSerieAsync(request);
        }
        
        public System.Threading.Tasks.Task<JaldaVan.WSAnmat.sendMedicamentosDHSerieResponse> sendMedicamentosDHSerieAsync(JaldaVan.WSAnmat.medicamentosDTODHSerie[] arg0, string arg1, string arg2) {
            JaldaVan.WSAnmat.sendMedicamentosDHSerie inValue = new JaldaVan.WSAnmat.sendMedicamentosDHSerie();
            inValue.arg0 = arg0;
            inValue.arg1 = arg1;
            inValue.arg2 = arg2;
            return ((JaldaVan.WSAnmat.IWebServicePortType)(this)).sendMedicamentosDHSerieAsync(inValue);
        }
    }
}
