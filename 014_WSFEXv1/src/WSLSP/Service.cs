namespace WSLSP {
    using System;
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public enum TipoIVANulo : int {
        
        NG = 0,
        
        EX = 1,
        
        NA = 2,
        
        TF = 3,
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public enum TipoAjuste : int {
        
        C = 0,
        
        D = 1,
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/")]
    public enum TipoDTEAvicola : int {
        
        I = 0,
        
        E = 1,
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://serviciosjava.afip.gob.ar/wslsp/", ConfigurationName="WSLSP.LspPortType")]
    public interface LspPortType {
        
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/dummy", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<dummyResponse> dummyAsync(dummyRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarProvincias", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarProvinciasResponse> consultarProvinciasAsync(consultarProvinciasRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarLocalidadesPorProvincia", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarLocalidadesPorProvinciaResponse> consultarLocalidadesPorProvinciaAsync(consultarLocalidadesPorProvinciaRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarPuntosVenta", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarPuntosVentaResponse> consultarPuntosVentaAsync(consultarPuntosVentaRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarUltimoNroComprobantePorPtoVta", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarUltimoNroComprobantePorPtoVtaResponse> consultarUltimoNroComprobantePorPtoVtaAsync(consultarUltimoNroComprobantePorPtoVtaRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarOperaciones", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarOperacionesResponse> consultarOperacionesAsync(consultarOperacionesRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarTiposComprobante", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarTiposComprobanteResponse> consultarTiposComprobanteAsync(consultarTiposComprobanteRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarTiposLiquidacion", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarTiposLiquidacionResponse> consultarTiposLiquidacionAsync(consultarTiposLiquidacionRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarCaracteresParticipante", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarCaracteresParticipanteResponse> consultarCaracteresParticipanteAsync(consultarCaracteresParticipanteRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarCategorias", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarCategoriasResponse> consultarCategoriasAsync(consultarCategoriasRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarCategoriasPorMotivo", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarCategoriasPorMotivoResponse> consultarCategoriasPorMotivoAsync(consultarCategoriasPorMotivoRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarMotivos", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarMotivosResponse> consultarMotivosAsync(consultarMotivosRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarRazas", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarRazasResponse> consultarRazasAsync(consultarRazasRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarCortes", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarCortesResponse> consultarCortesAsync(consultarCortesRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarGastos", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarGastosResponse> consultarGastosAsync(consultarGastosRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarTributos", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarTributosResponse> consultarTributosAsync(consultarTributosRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/generarLiquidacion", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<generarLiquidacionResponse> generarLiquidacionAsync(generarLiquidacionRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarLiquidacionPorNroComprobante", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarLiquidacionPorNroComprobanteResponse> consultarLiquidacionPorNroComprobanteAsync(consultarLiquidacionPorNroComprobanteRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/generarAjuste", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<generarAjusteResponse> generarAjusteAsync(generarAjusteRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarConceptosAvicola", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarConceptosAvicolaResponse> consultarConceptosAvicolaAsync(consultarConceptosAvicolaRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/generarLiquidacionAvicola", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<generarLiquidacionAvicolaResponse> generarLiquidacionAvicolaAsync(generarLiquidacionAvicolaRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/consultarLiquidacionAvicolaPorNroComp", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<consultarLiquidacionAvicolaPorNroCompResponse> consultarLiquidacionAvicolaPorNroCompAsync(consultarLiquidacionAvicolaPorNroCompRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://serviciosjava.afip.gob.ar/wslsp/generarAjusteAvicola", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Threading.Tasks.Task<generarAjusteAvicolaResponse> generarAjusteAvicolaAsync(generarAjusteAvicolaRequest request);
    }
}
