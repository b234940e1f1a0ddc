namespace WSFEXv1 {
    using System.Xml.Serialization;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gov.afip.dif.fexv1/")]
    public partial class ClsFEXResponse_PtoVenta {
        
        private int pve_NroField;
        
        private string pve_BloqueadoField;
        
        private string pve_FchBajaField;
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public int Pve_Nro {
            get {
                return this.pve_NroField;
            }
            set {
                this.pve_NroField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string Pve_Bloqueado {
            get {
                return this.pve_BloqueadoField;
            }
            set {
                this.pve_BloqueadoField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public string Pve_FchBaja {
            get {
                return this.pve_FchBajaField;
            }
            set {
                this.pve_FchBajaField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gov.afip.dif.fexv1/")]
    public partial class FEXResponse_PtoVenta {
        
        private ClsFEXResponse_PtoVenta[] fEXResultGetField;
        
        private ClsFEXErr fEXErrField;
        
        private ClsFEXEvents fEXEventsField;
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=0)]
        public ClsFEXResponse_PtoVenta[] FEXResultGet {
            get {
                return this.fEXResultGetField;
            }
            set {
                this.fEXResultGetField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public ClsFEXErr FEXErr {
            get {
                return this.fEXErrField;
            }
            set {
                this.fEXErrField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public ClsFEXEvents FEXEvents {
            get {
                return this.fEXEventsField;
            }
            set {
                this.fEXEventsField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gov.afip.dif.fexv1/")]
    public partial class ClsFEXResponse_LastID {
        
        private long idField;
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public long Id {
            get {
                return this.idField;
            }
            set {
                this.idField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gov.afip.dif.fexv1/")]
    public partial class FEXResponse_LastID {
        
        private ClsFEXResponse_LastID fEXResultGetField;
        
        private ClsFEXErr fEXErrField;
        
        private ClsFEXEvents fEXEventsField;
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public ClsFEXResponse_LastID FEXResultGet {
            get {
                return this.fEXResultGetField;
            }
            set {
                this.fEXResultGetField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public ClsFEXErr FEXErr {
            get {
                return this.fEXErrField;
            }
            set {
                this.fEXErrField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public ClsFEXEvents FEXEvents {
            get {
                return this.fEXEventsField;
            }
            set {
                this.fEXEventsField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gov.afip.dif.fexv1/")]
    public partial class ClsFEXResponse_Ctz {
        
        private decimal mon_ctzField;
        
        private string mon_fechaField;
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public decimal Mon_ctz {
            get {
                return this.mon_ctzField;
            }
            set {
                this.mon_ctzField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string Mon_fecha {
            get {
                return this.mon_fechaField;
            }
            set {
                this.mon_fechaField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gov.afip.dif.fexv1/")]
    public partial class FEXResponse_Ctz {
        
        private ClsFEXResponse_Ctz fEXResultGetField;
        
        private ClsFEXErr fEXErrField;
        
        private ClsFEXEvents fEXEventsField;
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public ClsFEXResponse_Ctz FEXResultGet {
            get {
                return this.fEXResultGetField;
            }
            set {
                this.fEXResultGetField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public ClsFEXErr FEXErr {
            get {
                return this.fEXErrField;
            }
            set {
                this.fEXErrField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public ClsFEXEvents FEXEvents {
            get {
                return this.fEXEventsField;
            }
            set {
                this.fEXEventsField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gov.afip.dif.fexv1/")]
    public partial class DummyResponse {
        
        private string appServerField;
        
        private string dbServerField;
        
        private string authServerField;
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public string AppServer {
            get {
                return this.appServerField;
            }
            set {
                this.appServerField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string DbServer {
            get {
                return this.dbServerField;
            }
            set {
                this.dbServerField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public string AuthServer {
            get {
                return this.authServerField;
            }
            set {
                this.authServerField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gov.afip.dif.fexv1/")]
    public partial class ClsFEX_LastCMP_Response {
        
        private long cbte_nroField;
        
        private string cbte_fechaField;
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public long Cbte_nro {
            get {
                return this.cbte_nroField;
            }
            set {
                this.cbte_nroField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string Cbte_fecha {
            get {
                return this.cbte_fechaField;
            }
            set {
                this.cbte_fechaField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gov.afip.dif.fexv1/")]
    public partial class FEXResponseLast_CMP {
        
        private ClsFEX_LastCMP_Response fEXResult_LastCMPField;
        
        private ClsFEXErr fEXErrField;
        
        private ClsFEXEvents fEXEventsField;
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public ClsFEX_LastCMP_Response FEXResult_LastCMP {
            get {
                return this.fEXResult_LastCMPField;
            }
            set {
                this.fEXResult_LastCMPField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public ClsFEXErr FEXErr {
            get {
                return this.fEXErrField;
            }
            set {
                this.fEXErrField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public ClsFEXEvents FEXEvents {
            get {
                return this.fEXEventsField;
            }
            set {
                this.fEXEventsField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gov.afip.dif.fexv1/")]
    public partial class ClsFEX_LastCMP {
        
        private string tokenField;
        
        private string signField;
        
        private long cuitField;
        
        private int pto_ventaField;
        
        private short cbte_TipoField;
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public string Token {
            get {
                return this.tokenField;
            }
            set {
                this.tokenField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string Sign {
            get {
                return this.signField;
            }
            set {
                this.signField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public long Cuit {
            get {
                return this.cuitField;
            }
            set {
                this.cuitField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public int Pto_venta {
            get {
                return this.pto_ventaField;
            }
            set {
                this.pto_ventaField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public short Cbte_Tipo {
            get {
                return this.cbte_TipoField;
            }
            set {
                this.cbte_TipoField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gov.afip.dif.fexv1/")]
    public partial class ClsFEXResponse_Mon_CON_Cotizacion {
        
        private string mon_IdField;
        
        private string mon_DsField;
        
        private string mon_ctzField;
        
        private string fecha_ctzField;
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public string Mon_Id {
            get {
                return this.mon_IdField;
            }
            set {
                this.mon_IdField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string Mon_Ds {
            get {
                return this.mon_DsField;
            }
            set {
                this.mon_DsField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public string Mon_ctz {
            get {
                return this.mon_ctzField;
            }
            set {
                this.mon_ctzField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public string Fecha_ctz {
            get {
                return this.fecha_ctzField;
            }
            set {
                this.fecha_ctzField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gov.afip.dif.fexv1/")]
    public partial class FEXResponse_Mon_CON_COTIZACION {
        
        private ClsFEXResponse_Mon_CON_Cotizacion[] fEXResultGetField;
        
        private ClsFEXErr fEXErrField;
        
        private ClsFEXEvents fEXEventsField;
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=0)]
        public ClsFEXResponse_Mon_CON_Cotizacion[] FEXResultGet {
            get {
                return this.fEXResultGetField;
            }
            set {
                this.fEXResultGetField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public ClsFEXErr FEXErr {
            get {
                return this.fEXErrField;
            }
            set {
                this.fEXErrField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public ClsFEXEvents FEXEvents {
            get {
                return this.fEXEventsField;
            }
            set {
                this.fEXEventsField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gov.afip.dif.fexv1/")]
    public partial class ClsFEXResponse_Mon {
        
        private string mon_IdField;
        
        private string mon_DsField;
        
        private string mon_vig_desdeField;
        
        private string mon_vig_hastaField;
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public string Mon_Id {
            get {
                return this.mon_IdField;
            }
            set {
                this.mon_IdField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string Mon_Ds {
            get {
                return this.mon_DsField;
            }
            set {
                this.mon_DsField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public string Mon_vig_desde {
            get {
                return this.mon_vig_desdeField;
            }
            set {
                this.mon_vig_desdeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public string Mon_vig_hasta {
            get {
                return this.mon_vig_hastaField;
            }
            set {
                this.mon_vig_hastaField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gov.afip.dif.fexv1/")]
    public partial class FEXResponse_Mon {
        
        private ClsFEXResponse_Mon[] fEXResultGetField;
        
        private ClsFEXErr fEXErrField;
        
        private ClsFEXEvents fEXEventsField;
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=0)]
        public ClsFEXResponse_Mon[] FEXResultGet {
            get {
                return this.fEXResultGetField;
            }
            set {
                this.fEXResultGetField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public ClsFEXErr FEXErr {
            get {
                return this.fEXErrField;
            }
            set {
                this.fEXErrField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public ClsFEXEvents FEXEvents {
            get {
                return this.fEXEventsField;
            }
            set {
                this.fEXEventsField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gov.afip.dif.fexv1/")]
    public partial class ClsFEXResponse_DST_cuit {
        
        private long dST_CUITField;
        
        private string dST_DsField;
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public long DST_CUIT {
            get {
                return this.dST_CUITField;
            }
            set {
                this.dST_CUITField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string DST_Ds {
            get {
                return this.dST_DsField;
            }
            set {
                this.dST_DsField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gov.afip.dif.fexv1/")]
    public partial class FEXResponse_DST_cuit {
        
        private ClsFEXResponse_DST_cuit[] fEXResultGetField;
        
        private ClsFEXErr fEXErrField;
        
        private ClsFEXEvents fEXEventsField;
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=0)]
        public ClsFEXResponse_DST_cuit[] FEXResultGet {
            get {
                return this.fEXResultGetField;
            }
            set {
                this.fEXResultGetField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public ClsFEXErr FEXErr {
            get {
                return this.fEXErrField;
            }
            set {
                this.fEXErrField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public ClsFEXEvents FEXEvents {
            get {
                return this.fEXEventsField;
            }
            set {
                this.fEXEventsField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gov.afip.dif.fexv1/")]
    public partial class ClsFEXResponse_DST_pais {
        
        private string dST_CodigoField;
        
        private string dST_DsField;
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public string DST_Codigo {
            get {
                return this.dST_CodigoField;
            }
            set {
                this.dST_CodigoField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string DST_Ds {
            get {
                return this.dST_DsField;
            }
            set {
                this.dST_DsField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gov.afip.dif.fexv1/")]
    public partial class FEXResponse_DST_pais {
        
        private ClsFEXResponse_DST_pais[] fEXResultGetField;
        
        private ClsFEXErr fEXErrField;
        
        private ClsFEXEvents fEXEventsField;
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=0)]
        public ClsFEXResponse_DST_pais[] FEXResultGet {
            get {
                return this.fEXResultGetField;
            }
            set {
                this.fEXResultGetField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public ClsFEXErr FEXErr {
            get {
                return this.fEXErrField;
            }
            set {
                this.fEXErrField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public ClsFEXEvents FEXEvents {
            get {
                return this.fEXEventsField;
            }
            set {
                this.fEXEventsField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gov.afip.dif.fexv1/")]
    public partial class ClsFEXResponse_UMed {
        
        private short umed_IdField;
        
        private string umed_DsField;
        
        private string umed_vig_desdeField;
        
        private string umed_vig_hastaField;
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public short Umed_Id {
            get {
                return this.umed_IdField;
            }
            set {
                this.umed_IdField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string Umed_Ds {
            get {
                return this.umed_DsField;
            }
            set {
                this.umed_DsField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public string Umed_vig_desde {
            get {
                return this.umed_vig_desdeField;
            }
            set {
                this.umed_vig_desdeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public string Umed_vig_hasta {
            get {
                return this.umed_vig_hastaField;
            }
            set {
                this.umed_vig_hastaField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gov.afip.dif.fexv1/")]
    public partial class FEXResponse_Umed {
        
        private ClsFEXResponse_UMed[] fEXResultGetField;
        
        private ClsFEXErr fEXErrField;
        
        private ClsFEXEvents fEXEventsField;
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=0)]
        public ClsFEXResponse_UMed[] FEXResultGet {
            get {
                return this.fEXResultGetField;
            }
            set {
                this.fEXResultGetField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public ClsFEXErr FEXErr {
            get {
                return this.fEXErrField;
            }
            set {
                this.fEXErrField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public ClsFEXEvents FEXEvents {
            get {
                return this.fEXEventsField;
            }
            set {
                this.fEXEventsField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gov.afip.dif.fexv1/")]
    public partial class ClsFEXResponse_Idi {
        
        private short idi_IdField;
        
        private string idi_DsField;
        
        private string idi_vig_desdeField;
        
        private string idi_vig_hastaField;
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public short Idi_Id {
            get {
                return this.idi_IdField;
            }
            set {
                this.idi_IdField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string Idi_Ds {
            get {
                return this.idi_DsField;
            }
            set {
                this.idi_DsField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public string Idi_vig_desde {
            get {
                return this.idi_vig_desdeField;
            }
            set {
                this.idi_vig_desdeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public string Idi_vig_hasta {
            get {
                return this.idi_vig_hastaField;
            }
            set {
                this.idi_vig_hastaField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gov.afip.dif.fexv1/")]
    public partial class FEXResponse_Idi {
        
        private ClsFEXResponse_Idi[] fEXResultGetField;
        
        private ClsFEXErr fEXErrField;
        
        private ClsFEXEvents fEXEventsField;
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=0)]
        public ClsFEXResponse_Idi[] FEXResultGet {
            get {
                return this.fEXResultGetField;
            }
            set {
                this.fEXResultGetField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public ClsFEXErr FEXErr {
            get {
                return this.fEXErrField;
            }
            set {
                this.fEXErrField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public ClsFEXEvents FEXEvents {
            get {
                return this.fEXEventsField;
            }
            set {
                this.fEXEventsField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gov.afip.dif.fexv1/")]
    public partial class ClsFEXResponse_Inc {
        
        private string inc_IdField;
        
        private string inc_DsField;
        
        private string inc_vig_desdeField;
        
        private string inc_vig_hastaField;
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public string Inc_Id {
            get {
                return this.inc_IdField;
            }
            set {
                this.inc_IdField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string Inc_Ds {
            get {
                return this.inc_DsField;
            }
            set {
                this.inc_DsField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public string Inc_vig_desde {
            get {
                return this.inc_vig_desdeField;
            }
            set {
                this.inc_vig_desdeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public string Inc_vig_hasta {
            get {
                return this.inc_vig_hastaField;
            }
            set {
                this.inc_vig_hastaField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gov.afip.dif.fexv1/")]
    public partial class FEXResponse_Inc {
        
        private ClsFEXResponse_Inc[] fEXResultGetField;
        
        private ClsFEXErr fEXErrField;
        
        private ClsFEXEvents fEXEventsField;
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=0)]
        public ClsFEXResponse_Inc[] FEXResultGet {
            get {
                return this.fEXResultGetField;
            }
            set {
                this.fEXResultGetField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public ClsFEXErr FEXErr {
            get {
                return this.fEXErrField;
            }
            set {
                this.fEXErrField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public ClsFEXEvents FEXEvents {
            get {
                return this.fEXEventsField;
            }
            set {
                this.fEXEventsField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gov.afip.dif.fexv1/")]
    public partial class ClsFEXResponse_Tex {
        
        private short tex_IdField;
        
        private string tex_DsField;
        
        private string tex_vig_desdeField;
        
        private string tex_vig_hastaField;
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public short Tex_Id {
            get {
                return this.tex_IdField;
            }
            set {
                this.tex_IdField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string Tex_Ds {
            get {
                return this.tex_DsField;
            }
            set {
                this.tex_DsField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public string Tex_vig_desde {
            get {
                return this.tex_vig_desdeField;
            }
            set {
                this.tex_vig_desdeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public string Tex_vig_hasta {
            get {
                return this.tex_vig_hastaField;
            }
            set {
                this.tex_vig_hastaField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gov.afip.dif.fexv1/")]
    public partial class FEXResponse_Tex {
        
        private ClsFEXResponse_Tex[] fEXResultGetField;
        
        private ClsFEXErr fEXErrField;
        
        private ClsFEXEvents fEXEventsField;
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=0)]
        public ClsFEXResponse_Tex[] FEXResultGet {
            get {
                return this.fEXResultGetField;
            }
            set {
                this.fEXResultGetField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public ClsFEXErr FEXErr {
            get {
                return this.fEXErrField;
            }
            set {
                this.fEXErrField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public ClsFEXEvents FEXEvents {
            get {
                return this.fEXEventsField;
            }
            set {
                this.fEXEventsField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gov.afip.dif.fexv1/")]
    public partial class ClsFEXResponse_Cbte_Tipo {
        
        private short cbte_IdField;
        
        private string cbte_DsField;
        
        private string cbte_vig_desdeField;
        
        private string cbte_vig_hastaField;
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public short Cbte_Id {
            get {
                return this.cbte_IdField;
            }
            set {
                this.cbte_IdField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string Cbte_Ds {
            get {
                return this.cbte_DsField;
            }
            set {
                this.cbte_DsField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public string Cbte_vig_desde {
            get {
                return this.cbte_vig_desdeField;
            }
            set {
                this.cbte_vig_desdeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public string Cbte_vig_hasta {
            get {
                return this.cbte_vig_hastaField;
            }
            set {
                this.cbte_vig_hastaField = value;
            }
        }
    }
}
