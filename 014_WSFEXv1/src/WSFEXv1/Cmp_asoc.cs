namespace WSFEXv1
{
    using System.Xml.Serialization;


    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gov.afip.dif.fexv1/")]
    public class Cmp_asoc
    {
        private short cbte_tipoField;

        private int cbte_punto_vtaField;

        private long cbte_nroField;

        private long cbte_cuitField;

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public short Cbte_tipo
        {
            get
            {
                return this.cbte_tipoField;
            }
            set
            {
                this.cbte_tipoField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public int Cbte_punto_vta
        {
            get
            {
                return this.cbte_punto_vtaField;
            }
            set
            {
                this.cbte_punto_vtaField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public long Cbte_nro
        {
            get
            {
                return this.cbte_nroField;
            }
            set
            {
                this.cbte_nroField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public long Cbte_cuit
        {
            get
            {
                return this.cbte_cuitField;
            }
            set
            {
                this.cbte_cuitField = value;
            }
        }
    }
}
