' Types of the WSFEXv1 web service that CAE uses, as the service's schema defines them.
Namespace BaseForms.WSFEXv1
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.fexv1/")> _
    Partial Public Class ClsFEXResponse_DST_pais
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)> _
        Public Property DST_Codigo As String
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)> _
        Public Property DST_Ds As String
    End Class

End Namespace
