namespace WSFEXv1
{
    using System.Xml.Serialization;


    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gov.afip.dif.fexv1/")]
    public class Item
    {
        private string pro_codigoField;

        private string pro_dsField;

        private decimal pro_qtyField;

        private int pro_umedField;

        private decimal pro_precio_uniField;

        private decimal pro_bonificacionField;

        private decimal pro_total_itemField;

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public string Pro_codigo
        {
            get
            {
                return this.pro_codigoField;
            }
            set
            {
                this.pro_codigoField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string Pro_ds
        {
            get
            {
                return this.pro_dsField;
            }
            set
            {
                this.pro_dsField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public decimal Pro_qty
        {
            get
            {
                return this.pro_qtyField;
            }
            set
            {
                this.pro_qtyField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public int Pro_umed
        {
            get
            {
                return this.pro_umedField;
            }
            set
            {
                this.pro_umedField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public decimal Pro_precio_uni
        {
            get
            {
                return this.pro_precio_uniField;
            }
            set
            {
                this.pro_precio_uniField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=5)]
        public decimal Pro_bonificacion
        {
            get
            {
                return this.pro_bonificacionField;
            }
            set
            {
                this.pro_bonificacionField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=6)]
        public decimal Pro_total_item
        {
            get
            {
                return this.pro_total_itemField;
            }
            set
            {
                this.pro_total_itemField = value;
            }
        }
    }
}
