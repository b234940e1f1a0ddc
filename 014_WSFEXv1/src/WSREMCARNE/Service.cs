namespace WSREMCARNE {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/")]
    public enum AutorizacionSimpleType : int {
        
        A = 0,
        
        D = 1,
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/")]
    public enum EstadoAutorizacionSimpleType : int {
        
        PE = 0,
        
        AU = 1,
        
        RE = 2,
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gob.afip.wsremcarne/RemCarneService/")]
    public enum EstadoRecepcionSimpleType : int {
        
        ACE = 0,
        
        ACP = 1,
        
        NAC = 2,
        
        PEN = 3,
    }
}
