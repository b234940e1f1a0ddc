// The traceability service's data types, with the members that AnmatService reads and sets.
using System.Xml.Schema;
using System.Xml.Serialization;

namespace JaldaVan.WSAnmat {
    [XmlType(Namespace="http://business.mywebservice.inssjp.com/")]
    public partial class webServiceError {
        /// <summary>
        /// Form=Unqualified means the serializer writes and matches this element by its bare local
        /// name. The namespace given in XmlType applies only to the type, and the same rule holds
        /// for every element in these classes.
        /// </summary>
        [XmlElement(Form=XmlSchemaForm.Unqualified)] public string _c_error { get; set; }
        [XmlElement(Form=XmlSchemaForm.Unqualified)] public string _d_error { get; set; }
    }

    [XmlType(Namespace="http://business.mywebservice.inssjp.com/")]
    public partial class webServiceResult {
        [XmlElement(Form=XmlSchemaForm.Unqualified)] public string codigoTransaccion { get; set; }
        /// <summary>
        /// Because XmlElement sits on an array, each entry is a repeated sibling element named
        /// errores with no wrapping element around them. If the response carries none, the array is
        /// left null rather than empty, so readers must null-check it.
        /// </summary>
        [XmlElement("errores", Form=XmlSchemaForm.Unqualified)] public webServiceError[] errores { get; set; }
        /// <summary>
        /// A plain bool reads as false when the element is absent. A missing resultado therefore
        /// looks the same as an explicit false.
        /// </summary>
        [XmlElement(Form=XmlSchemaForm.Unqualified)] public bool resultado { get; set; }
    }

    [XmlType(Namespace="http://business.mywebservice.inssjp.com/")]
    public partial class webServiceConfirmResult {
        [XmlElement("errores", Form=XmlSchemaForm.Unqualified)] public webServiceError[] errores { get; set; }
        /// <summary>
        /// Kept as a string, so whatever text the service returns is passed through without numeric
        /// parsing.
        /// </summary>
        [XmlElement(Form=XmlSchemaForm.Unqualified)] public string id_transac_asociada { get; set; }
        [XmlElement(Form=XmlSchemaForm.Unqualified)] public bool resultado { get; set; }
    }

    [XmlType(Namespace="http://business.mywebservice.inssjp.com/")]
    public partial class transaccionNoConfirmadaWS {
        [XmlElement(Form=XmlSchemaForm.Unqualified)] public string _id_transaccion { get; set; }
    }

    [XmlType(Namespace="http://business.mywebservice.inssjp.com/")]
    public partial class transaccionesNoConfirmadasWSResult {
        /// <summary>
        /// This uses the same unwrapped repeated-element pattern as in webServiceResult, and it is
        /// null when no errores elements arrive.
        /// </summary>
        [XmlElement("errores", Form=XmlSchemaForm.Unqualified)] public webServiceError[] errores { get; set; }
        /// <summary>
        /// A bool that is separate from the errores array. A missing element reads as false even if
        /// errores entries are present.
        /// </summary>
        [XmlElement(Form=XmlSchemaForm.Unqualified)] public bool hay_error { get; set; }
        /// <summary>
        /// Each transaction is its own list sibling element, and the property is null when none are
        /// returned.
        /// </summary>
        [XmlElement("list", Form=XmlSchemaForm.Unqualified)] public transaccionNoConfirmadaWS[] list { get; set; }
    }

    [XmlType(Namespace="http://business.mywebservice.inssjp.com/")]
    public partial class transaccionesWSResult { }

    [XmlType(Namespace="http://business.mywebservice.inssjp.com/")]
    public partial class consultaStockMedicamentoWS {
        [XmlElement(Form=XmlSchemaForm.Unqualified)] public string forma { get; set; }
        [XmlElement(Form=XmlSchemaForm.Unqualified)] public string gln { get; set; }
        [XmlElement(Form=XmlSchemaForm.Unqualified)] public string gtin { get; set; }
        [XmlElement(Form=XmlSchemaForm.Unqualified)] public string nombre { get; set; }
        /// <summary>
        /// A non-nullable long is always written on output, even at 0, and a missing element reads
        /// back as 0.
        /// </summary>
        [XmlElement(Form=XmlSchemaForm.Unqualified)] public long p_unidades { get; set; }
        [XmlElement(Form=XmlSchemaForm.Unqualified)] public string presentacion { get; set; }
        [XmlElement(Form=XmlSchemaForm.Unqualified)] public string serie { get; set; }
    }

    [XmlType(Namespace="http://business.mywebservice.inssjp.com/")]
    public partial class consultaStockWSResult {
        /// <summary>
        /// A missing cantPaginas reads as 0, so callers cannot distinguish "no pages" from "not
        /// sent".
        /// </summary>
        [XmlElement(Form=XmlSchemaForm.Unqualified)] public long cantPaginas { get; set; }
        [XmlElement("errores", Form=XmlSchemaForm.Unqualified)] public webServiceError[] errores { get; set; }
        /// <summary>
        /// This follows the same unwrapped list pattern: one list element per stock entry, and null
        /// when the page holds none.
        /// </summary>
        [XmlElement("list", Form=XmlSchemaForm.Unqualified)] public consultaStockMedicamentoWS[] list { get; set; }
    }

    [XmlType(Namespace="http://business.mywebservice.inssjp.com/")]
    public partial class catalogoGTINResult { }

    [XmlType(Namespace="http://business.mywebservice.inssjp.com/")]
    public partial class glnWS {
        [XmlElement(Form=XmlSchemaForm.Unqualified)] public string gln { get; set; }
    }

    [XmlType(Namespace="http://business.mywebservice.inssjp.com/")]
    public partial class catalogoGLNResult {
        /// <summary>
        /// Each glnWS is a separate list sibling element, and the property stays null if the
        /// catalog returns none.
        /// </summary>
        [XmlElement("list", Form=XmlSchemaForm.Unqualified)] public glnWS[] list { get; set; }
    }

    [XmlType(Namespace="http://business.mywebservice.inssjp.com/")]
    public partial class consultaNumeroAutorizacionDTO { }

    [XmlType(Namespace="http://business.mywebservice.inssjp.com/")]
    public partial class confirmacionTransaccionDTO {
        /// <summary>
        /// Being a string, the value is sent exactly as set, and the serializer applies no date
        /// formatting.
        /// </summary>
        [XmlElement(Form=XmlSchemaForm.Unqualified)] public string f_operacion { get; set; }
        /// <summary>
        /// This element is written only when p_ids_transacSpecified is true. Leaving that flag
        /// false drops the element entirely, whatever value is stored here.
        /// </summary>
        [XmlElement(Form=XmlSchemaForm.Unqualified)] public long p_ids_transac { get; set; }
        /// <summary>
        /// XmlIgnore keeps the flag itself out of the XML. The serializer pairs it with
        /// p_ids_transac through the Specified suffix and sets it true when reading input that
        /// contains that element.
        /// </summary>
        [XmlIgnore] public bool p_ids_transacSpecified { get; set; }
    }

    [XmlType(Namespace="http://business.mywebservice.inssjp.com/")]
    public partial class medicamentosDTO {
        /// <summary>
        /// The event date and time travel as caller-formatted strings. As with every string member
        /// here, a null value is omitted from the output instead of being written as an empty
        /// element.
        /// </summary>
        [XmlElement(Form=XmlSchemaForm.Unqualified)] public string f_evento { get; set; }
        [XmlElement(Form=XmlSchemaForm.Unqualified)] public string gln_destino { get; set; }
        [XmlElement(Form=XmlSchemaForm.Unqualified)] public string gln_origen { get; set; }
        [XmlElement(Form=XmlSchemaForm.Unqualified)] public string gtin { get; set; }
        [XmlElement(Form=XmlSchemaForm.Unqualified)] public string h_evento { get; set; }
        [XmlElement(Form=XmlSchemaForm.Unqualified)] public string id_evento { get; set; }
        [XmlElement(Form=XmlSchemaForm.Unqualified)] public string lote { get; set; }
        [XmlElement(Form=XmlSchemaForm.Unqualified)] public string n_factura { get; set; }
        [XmlElement(Form=XmlSchemaForm.Unqualified)] public string numero_serial { get; set; }
        /// <summary>
        /// This is also a free-form string, so no format is checked before sending.
        /// </summary>
        [XmlElement(Form=XmlSchemaForm.Unqualified)] public string vencimiento { get; set; }
    }

    [XmlType(Namespace="http://business.mywebservice.inssjp.com/")]
    public partial class medicamentosDTODHSerie { }

    [XmlType(Namespace="http://business.mywebservice.inssjp.com/")]
    public partial class medicamentosDTOFraccion { }
}
