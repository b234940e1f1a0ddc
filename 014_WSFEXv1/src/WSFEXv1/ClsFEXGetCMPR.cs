namespace WSFEXv1
{
    using System.Xml.Serialization;


    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.0.3")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://ar.gov.afip.dif.fexv1/")]
    public class ClsFEXGetCMPR
    {
        private long idField;

        private string fecha_cbteField;

        private short cbte_tipoField;

        private int punto_vtaField;

        private long cbte_nroField;

        private short tipo_expoField;

        private string permiso_existenteField;

        private Permiso[] permisosField;

        private short dst_cmpField;

        private string clienteField;

        private long cuit_pais_clienteField;

        private string domicilio_clienteField;

        private string id_impositivoField;

        private string moneda_IdField;

        private decimal moneda_ctzField;

        private string obs_comercialesField;

        private decimal imp_totalField;

        private string obsField;

        private Cmp_asoc[] cmps_asocField;

        private string forma_pagoField;

        private string incotermsField;

        private string incoterms_DsField;

        private short idioma_cbteField;

        private Item[] itemsField;

        private string fecha_cbte_caeField;

        private string fch_venc_CaeField;

        private string caeField;

        private string resultadoField;

        private string motivos_ObsField;

        private Opcional[] opcionalesField;

        private string fecha_pagoField;

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public long Id
        {
            get
            {
                return this.idField;
            }
            set
            {
                this.idField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public string Fecha_cbte
        {
            get
            {
                return this.fecha_cbteField;
            }
            set
            {
                this.fecha_cbteField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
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
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public int Punto_vta
        {
            get
            {
                return this.punto_vtaField;
            }
            set
            {
                this.punto_vtaField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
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
        [System.Xml.Serialization.XmlElementAttribute(Order=5)]
        public short Tipo_expo
        {
            get
            {
                return this.tipo_expoField;
            }
            set
            {
                this.tipo_expoField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=6)]
        public string Permiso_existente
        {
            get
            {
                return this.permiso_existenteField;
            }
            set
            {
                this.permiso_existenteField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlArrayAttribute(Order=7)]
        public Permiso[] Permisos
        {
            get
            {
                return this.permisosField;
            }
            set
            {
                this.permisosField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=8)]
        public short Dst_cmp
        {
            get
            {
                return this.dst_cmpField;
            }
            set
            {
                this.dst_cmpField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=9)]
        public string Cliente
        {
            get
            {
                return this.clienteField;
            }
            set
            {
                this.clienteField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=10)]
        public long Cuit_pais_cliente
        {
            get
            {
                return this.cuit_pais_clienteField;
            }
            set
            {
                this.cuit_pais_clienteField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=11)]
        public string Domicilio_cliente
        {
            get
            {
                return this.domicilio_clienteField;
            }
            set
            {
                this.domicilio_clienteField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=12)]
        public string Id_impositivo
        {
            get
            {
                return this.id_impositivoField;
            }
            set
            {
                this.id_impositivoField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=13)]
        public string Moneda_Id
        {
            get
            {
                return this.moneda_IdField;
            }
            set
            {
                this.moneda_IdField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=14)]
        public decimal Moneda_ctz
        {
            get
            {
                return this.moneda_ctzField;
            }
            set
            {
                this.moneda_ctzField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=15)]
        public string Obs_comerciales
        {
            get
            {
                return this.obs_comercialesField;
            }
            set
            {
                this.obs_comercialesField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=16)]
        public decimal Imp_total
        {
            get
            {
                return this.imp_totalField;
            }
            set
            {
                this.imp_totalField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=17)]
        public string Obs
        {
            get
            {
                return this.obsField;
            }
            set
            {
                this.obsField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlArrayAttribute(Order=18)]
        public Cmp_asoc[] Cmps_asoc
        {
            get
            {
                return this.cmps_asocField;
            }
            set
            {
                this.cmps_asocField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=19)]
        public string Forma_pago
        {
            get
            {
                return this.forma_pagoField;
            }
            set
            {
                this.forma_pagoField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=20)]
        public string Incoterms
        {
            get
            {
                return this.incotermsField;
            }
            set
            {
                this.incotermsField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=21)]
        public string Incoterms_Ds
        {
            get
            {
                return this.incoterms_DsField;
            }
            set
            {
                this.incoterms_DsField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=22)]
        public short Idioma_cbte
        {
            get
            {
                return this.idioma_cbteField;
            }
            set
            {
                this.idioma_cbteField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlArrayAttribute(Order=23)]
        public Item[] Items
        {
            get
            {
                return this.itemsField;
            }
            set
            {
                this.itemsField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=24)]
        public string Fecha_cbte_cae
        {
            get
            {
                return this.fecha_cbte_caeField;
            }
            set
            {
                this.fecha_cbte_caeField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=25)]
        public string Fch_venc_Cae
        {
            get
            {
                return this.fch_venc_CaeField;
            }
            set
            {
                this.fch_venc_CaeField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=26)]
        public string Cae
        {
            get
            {
                return this.caeField;
            }
            set
            {
                this.caeField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=27)]
        public string Resultado
        {
            get
            {
                return this.resultadoField;
            }
            set
            {
                this.resultadoField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=28)]
        public string Motivos_Obs
        {
            get
            {
                return this.motivos_ObsField;
            }
            set
            {
                this.motivos_ObsField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlArrayAttribute(Order=29)]
        public Opcional[] Opcionales
        {
            get
            {
                return this.opcionalesField;
            }
            set
            {
                this.opcionalesField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Order=30)]
        public string Fecha_pago
        {
            get
            {
                return this.fecha_pagoField;
            }
            set
            {
                this.fecha_pagoField = value;
            }
        }
    }
}
