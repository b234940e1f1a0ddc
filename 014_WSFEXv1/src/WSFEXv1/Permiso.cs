namespace WSFEXv1
{
    using System.Xml.Serialization;


    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gov.afip.dif.fexv1/")]
    public class Permiso
    {
        private string id_permisoField;

        private int dst_mercField;

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public string Id_permiso
        {
            get
            {
                return this.id_permisoField;
            }
            set
            {
                this.id_permisoField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public int Dst_merc
        {
            get
            {
                return this.dst_mercField;
            }
            set
            {
                this.dst_mercField = value;
            }
        }
    }
}
