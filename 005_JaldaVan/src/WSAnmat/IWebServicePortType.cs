// The traceability service contract that WebServicePortTypeClient calls, written from that client: one request and one response message a operation.
namespace JaldaVan.WSAnmat {
    /// <summary>
    /// The Namespace gives the XML namespace of the contract, and ConfigurationName is the key an
    /// endpoint's contract setting in configuration has to match. The key does not follow the
    /// interface's C# name. Renaming the interface therefore leaves configuration working, but
    /// changing this string means every endpoint entry must be changed to the same value.
    /// </summary>
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://business.mywebservice.inssjp.com/", ConfigurationName="WSAnmat.IWebServicePortType")]
    public interface IWebServicePortType {
        /// <summary>
        /// Each of the fifteen operations is declared twice: once as a blocking method and once as
        /// a Task method over the same request and response classes. Every operation sends an empty
        /// SOAP action (Action="") and uses ReplyAction="*", so the reply's action is not matched
        /// against a fixed value. SupportFaults=true lets faults, as well as the messages, be read
        /// through the XmlSerializer.
        /// </summary>
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        sendMedicamentosFraccionResponse sendMedicamentosFraccion(sendMedicamentosFraccion request);

        /// <summary>
        /// The Task method is named after the blocking one plus Async and repeats its Action and
        /// ReplyAction, so the pair describes one operation. It carries no XmlSerializerFormat of
        /// its own. A caller awaiting it receives the same sendMedicamentosFraccionResponse that
        /// the blocking call returns.
        /// </summary>
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        System.Threading.Tasks.Task<sendMedicamentosFraccionResponse> sendMedicamentosFraccionAsync(sendMedicamentosFraccion request);

        /// <summary>
        /// sendConfirmaTransacc is the one send operation whose reply holds a
        /// webServiceConfirmResult. All the other send operations here reply with a
        /// webServiceResult.
        /// </summary>
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        sendConfirmaTransaccResponse sendConfirmaTransacc(sendConfirmaTransacc request);

        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        System.Threading.Tasks.Task<sendConfirmaTransaccResponse> sendConfirmaTransaccAsync(sendConfirmaTransacc request);

        /// <summary>
        /// sendCancelacTransacc takes a long and two strings. sendCancelacTransaccParcial, declared
        /// further down, takes the same leading long but four strings, so the two requests can't be
        /// swapped for each other.
        /// </summary>
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        sendCancelacTransaccResponse sendCancelacTransacc(sendCancelacTransacc request);

        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        System.Threading.Tasks.Task<sendCancelacTransaccResponse> sendCancelacTransaccAsync(sendCancelacTransacc request);

        /// <summary>
        /// getTransaccionesNoConfirmadas and getEnviosPropiosAlertados both answer with
        /// transaccionesNoConfirmadasWSResult, so one piece of code can read either reply. Their
        /// requests differ: 21 members here against 16 there.
        /// </summary>
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        getTransaccionesNoConfirmadasResponse getTransaccionesNoConfirmadas(getTransaccionesNoConfirmadas request);

        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        System.Threading.Tasks.Task<getTransaccionesNoConfirmadasResponse> getTransaccionesNoConfirmadasAsync(getTransaccionesNoConfirmadas request);

        /// <summary>
        /// sendAlertaTransacc is the only operation whose request carries an array of plain long
        /// values rather than an array of DTO objects.
        /// </summary>
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        sendAlertaTransaccResponse sendAlertaTransacc(sendAlertaTransacc request);

        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        System.Threading.Tasks.Task<sendAlertaTransaccResponse> sendAlertaTransaccAsync(sendAlertaTransacc request);

        /// <summary>
        /// sendMedicamentos, sendMedicamentosFraccion and sendMedicamentosDHSerie share one request
        /// shape: an item array, then two strings. They differ only in the item type, and all three
        /// reply with webServiceResult.
        /// </summary>
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        sendMedicamentosResponse sendMedicamentos(sendMedicamentos request);

        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        System.Threading.Tasks.Task<sendMedicamentosResponse> sendMedicamentosAsync(sendMedicamentos request);

        /// <summary>
        /// getConsultaStock answers with its own consultaStockWSResult type. Its request has eleven
        /// members.
        /// </summary>
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        getConsultaStockResponse getConsultaStock(getConsultaStock request);

        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        System.Threading.Tasks.Task<getConsultaStockResponse> getConsultaStockAsync(getConsultaStock request);

        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        getEnviosPropiosAlertadosResponse getEnviosPropiosAlertados(getEnviosPropiosAlertados request);

        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        System.Threading.Tasks.Task<getEnviosPropiosAlertadosResponse> getEnviosPropiosAlertadosAsync(getEnviosPropiosAlertados request);

        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        sendCancelacTransaccParcialResponse sendCancelacTransaccParcial(sendCancelacTransaccParcial request);

        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        System.Threading.Tasks.Task<sendCancelacTransaccParcialResponse> sendCancelacTransaccParcialAsync(sendCancelacTransaccParcial request);

        /// <summary>
        /// getTransaccionesWS answers with transaccionesWSResult, a different type from the one
        /// returned by getTransaccionesNoConfirmadas. Code that handles one reply can't be reused
        /// unchanged for the other.
        /// </summary>
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        getTransaccionesWSResponse getTransaccionesWS(getTransaccionesWS request);

        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        System.Threading.Tasks.Task<getTransaccionesWSResponse> getTransaccionesWSAsync(getTransaccionesWS request);

        /// <summary>
        /// The two catalogue queries answer with separate result types: catalogoGTINResult here and
        /// catalogoGLNResult for the GLN operation.
        /// </summary>
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        getCatalogoElectronicoByGTINResponse getCatalogoElectronicoByGTIN(getCatalogoElectronicoByGTIN request);

        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        System.Threading.Tasks.Task<getCatalogoElectronicoByGTINResponse> getCatalogoElectronicoByGTINAsync(getCatalogoElectronicoByGTIN request);

        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        getCatalogoElectronicoByGLNResponse getCatalogoElectronicoByGLN(getCatalogoElectronicoByGLN request);

        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        System.Threading.Tasks.Task<getCatalogoElectronicoByGLNResponse> getCatalogoElectronicoByGLNAsync(getCatalogoElectronicoByGLN request);

        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        sendAsignarNroAutorizacionResponse sendAsignarNroAutorizacion(sendAsignarNroAutorizacion request);

        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        System.Threading.Tasks.Task<sendAsignarNroAutorizacionResponse> sendAsignarNroAutorizacionAsync(sendAsignarNroAutorizacion request);

        /// <summary>
        /// getConsultaNumeroAutorizacion puts a consultaNumeroAutorizacionDTO directly in its
        /// reply. It is the only operation whose reply member is not one of the Result types.
        /// </summary>
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        getConsultaNumeroAutorizacionResponse getConsultaNumeroAutorizacion(getConsultaNumeroAutorizacion request);

        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        System.Threading.Tasks.Task<getConsultaNumeroAutorizacionResponse> getConsultaNumeroAutorizacionAsync(getConsultaNumeroAutorizacion request);

        /// <summary>
        /// sendMedicamentosDHSerie is the last operation in the contract. Its Task twin below
        /// follows the same pairing rule as every other operation.
        /// </summary>
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        sendMedicamentosDHSerieResponse sendMedicamentosDHSerie(sendMedicamentosDHSerie request);

        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        System.Threading.Tasks.Task<sendMedicamentosDHSerieResponse> sendMedicamentosDHSerieAsync(sendMedicamentosDHSerie request);

    }

    [System.ServiceModel.MessageContractAttribute(WrapperName="sendMedicamentosFraccion", WrapperNamespace="http://business.mywebservice.inssjp.com/", IsWrapped=true)]
    public partial class sendMedicamentosFraccion {
        /// <summary>
        /// Because the message is wrapped, the three body members are written inside one
        /// sendMedicamentosFraccion element in the contract namespace, in Order 0, 1, 2. Naming the
        /// XmlElement on the array makes each item its own arg0 element directly in the wrapper,
        /// with no container element. For example, two items produce two arg0 elements, followed by
        /// arg1 and arg2. A null or empty array writes no arg0 at all.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute("arg0", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public medicamentosDTOFraccion[] arg0;
        /// <summary>
        /// Form=Unqualified writes arg1 with no namespace, even though the wrapper is namespaced. A
        /// null string is left out of the message rather than sent as an empty element.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg1;
        /// <summary>
        /// The Order values, not the place of the fields in the class, fix the element sequence on
        /// the wire. arg2 therefore goes out after arg1 because its Order is 2.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=2)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg2;

        /// <summary>
        /// The serializer needs this parameterless constructor to build the object when reading. An
        /// instance made with it has arg0, arg1 and arg2 all null, which sends a wrapper with no
        /// child elements.
        /// </summary>
        public sendMedicamentosFraccion() {
        }

        /// <summary>
        /// The parameters come in the same order as the Order values. The array is stored by
        /// reference, so any change to its items between construction and the call is what gets
        /// sent.
        /// </summary>
        public sendMedicamentosFraccion(medicamentosDTOFraccion[] arg0, string arg1, string arg2) {
            this.arg0 = arg0;
            this.arg1 = arg1;
            this.arg2 = arg2;
        }
    }

    [System.ServiceModel.MessageContractAttribute(WrapperName="sendMedicamentosFraccionResponse", WrapperNamespace="http://business.mywebservice.inssjp.com/", IsWrapped=true)]
    public partial class sendMedicamentosFraccionResponse {
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public webServiceResult @return;
    }

    [System.ServiceModel.MessageContractAttribute(WrapperName="sendConfirmaTransacc", WrapperNamespace="http://business.mywebservice.inssjp.com/", IsWrapped=true)]
    public partial class sendConfirmaTransacc {
        /// <summary>
        /// sendConfirmaTransacc puts its two strings first and its array last, the reverse of the
        /// medicamentos messages. With three confirmacionTransaccionDTO items, the wrapper holds
        /// arg0, then arg1, then three arg2 elements.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg0;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg1;
        /// <summary>
        /// The element name on the array spreads its items as repeated arg2 siblings at the end of
        /// the wrapper. A null array adds nothing after arg1.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=2)]
        [System.Xml.Serialization.XmlElementAttribute("arg2", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public confirmacionTransaccionDTO[] arg2;

        /// <summary>
        /// Leaves both strings and the array null. Sending it as is produces an empty
        /// sendConfirmaTransacc wrapper.
        /// </summary>
        public sendConfirmaTransacc() {
        }

        /// <summary>
        /// Takes the values positionally in Order sequence. The array is kept by reference, not
        /// copied.
        /// </summary>
        public sendConfirmaTransacc(string arg0, string arg1, confirmacionTransaccionDTO[] arg2) {
            this.arg0 = arg0;
            this.arg1 = arg1;
            this.arg2 = arg2;
        }
    }

    [System.ServiceModel.MessageContractAttribute(WrapperName="sendConfirmaTransaccResponse", WrapperNamespace="http://business.mywebservice.inssjp.com/", IsWrapped=true)]
    public partial class sendConfirmaTransaccResponse {
        /// <summary>
        /// The reply member is of type webServiceConfirmResult and is read from the return element.
        /// It is null when that element is absent.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public webServiceConfirmResult @return;
    }

    [System.ServiceModel.MessageContractAttribute(WrapperName="sendCancelacTransacc", WrapperNamespace="http://business.mywebservice.inssjp.com/", IsWrapped=true)]
    public partial class sendCancelacTransacc {
        /// <summary>
        /// arg0 is a long, a value type, so it is always written. It can't be omitted, and a
        /// request built with the parameterless constructor sends 0 for it. The two strings after
        /// it are dropped when null.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long arg0;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg1;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=2)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg2;

        /// <summary>
        /// Sets arg0 to 0 and both strings to null. Only &lt;arg0&gt;0&lt;/arg0&gt; appears inside
        /// the wrapper unless the fields are set afterwards.
        /// </summary>
        public sendCancelacTransacc() {
        }

        /// <summary>
        /// Positional: the long comes first, then the two strings, in Order 0 to 2.
        /// </summary>
        public sendCancelacTransacc(long arg0, string arg1, string arg2) {
            this.arg0 = arg0;
            this.arg1 = arg1;
            this.arg2 = arg2;
        }
    }

    [System.ServiceModel.MessageContractAttribute(WrapperName="sendCancelacTransaccResponse", WrapperNamespace="http://business.mywebservice.inssjp.com/", IsWrapped=true)]
    public partial class sendCancelacTransaccResponse {
        /// <summary>
        /// sendCancelacTransacc reads its reply into the same webServiceResult type as most send
        /// operations.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public webServiceResult @return;
    }

    [System.ServiceModel.MessageContractAttribute(WrapperName="getTransaccionesNoConfirmadas", WrapperNamespace="http://business.mywebservice.inssjp.com/", IsWrapped=true)]
    public partial class getTransaccionesNoConfirmadas {
        /// <summary>
        /// This request has 21 body members, Order 0 to 20. They are all strings except the longs
        /// at arg2, arg7, arg16, arg19 and arg20. Each member is written unqualified inside the
        /// namespaced getTransaccionesNoConfirmadas wrapper.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg0;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg1;
        /// <summary>
        /// Being a long, arg2 goes out in every request. It is 0 unless set, and the client has no
        /// way to leave it out.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=2)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long arg2;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=3)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg3;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=4)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg4;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=5)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg5;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=6)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg6;
        /// <summary>
        /// arg7 is the second long. Between arg2 and here sit four strings, arg3 to arg6.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=7)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long arg7;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=8)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg8;
        /// <summary>
        /// arg8 through arg15 are eight strings in a row. A value passed to the wrong one of them
        /// compiles without complaint but goes out as the wrong element.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=9)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg9;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=10)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg10;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=11)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg11;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=12)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg12;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=13)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg13;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=14)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg14;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=15)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg15;
        /// <summary>
        /// arg16 is a long that breaks the string run. It is followed by two strings, arg17 and
        /// arg18, and then the final two longs.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=16)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long arg16;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=17)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg17;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=18)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg18;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=19)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long arg19;
        /// <summary>
        /// arg20 is the last member, Order 20. Adding a member would need Order 21 to keep the
        /// existing sequence unchanged.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=20)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long arg20;

        /// <summary>
        /// Leaves all sixteen strings null, so they are omitted, and the five longs at 0. Those
        /// five zeros are therefore always sent.
        /// </summary>
        public getTransaccionesNoConfirmadas() {
        }

        /// <summary>
        /// All 21 values are taken by position in Order sequence. Adjacent parameters often share a
        /// type, so the compiler can't catch a swap. For example, exchanging the arguments for arg9
        /// and arg10 still builds, but sends each value under the other's element name.
        /// </summary>
        public getTransaccionesNoConfirmadas(string arg0, string arg1, long arg2, string arg3, string arg4, string arg5, string arg6, long arg7, string arg8, string arg9, string arg10, string arg11, string arg12, string arg13, string arg14, string arg15, long arg16, string arg17, string arg18, long arg19, long arg20) {
            this.arg0 = arg0;
            this.arg1 = arg1;
            this.arg2 = arg2;
            this.arg3 = arg3;
            this.arg4 = arg4;
            this.arg5 = arg5;
            this.arg6 = arg6;
            this.arg7 = arg7;
            this.arg8 = arg8;
            this.arg9 = arg9;
            this.arg10 = arg10;
            this.arg11 = arg11;
            this.arg12 = arg12;
            this.arg13 = arg13;
            this.arg14 = arg14;
            this.arg15 = arg15;
            this.arg16 = arg16;
            this.arg17 = arg17;
            this.arg18 = arg18;
            this.arg19 = arg19;
            // The final assignment covers the last long, arg20. Every one of the 21 fields is
            // copied straight from its parameter, with no checks or defaults applied.
            this.arg20 = arg20;
        }
    }

    [System.ServiceModel.MessageContractAttribute(WrapperName="getTransaccionesNoConfirmadasResponse", WrapperNamespace="http://business.mywebservice.inssjp.com/", IsWrapped=true)]
    public partial class getTransaccionesNoConfirmadasResponse {
        /// <summary>
        /// The reply type, transaccionesNoConfirmadasWSResult, is also the one
        /// getEnviosPropiosAlertadosResponse carries.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public transaccionesNoConfirmadasWSResult @return;
    }

    [System.ServiceModel.MessageContractAttribute(WrapperName="sendAlertaTransacc", WrapperNamespace="http://business.mywebservice.inssjp.com/", IsWrapped=true)]
    public partial class sendAlertaTransacc {
        /// <summary>
        /// sendAlertaTransacc sends two strings and then a list of long values.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg0;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg1;
        /// <summary>
        /// Each long in the array becomes its own arg2 element. Passing {5, 9} gives arg0, arg1,
        /// &lt;arg2&gt;5&lt;/arg2&gt;, &lt;arg2&gt;9&lt;/arg2&gt; inside the wrapper. An empty or
        /// null array sends the two strings alone.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=2)]
        [System.Xml.Serialization.XmlElementAttribute("arg2", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long[] arg2;

        /// <summary>
        /// Leaves arg0, arg1 and arg2 null, so nothing but the wrapper element is sent.
        /// </summary>
        public sendAlertaTransacc() {
        }

        /// <summary>
        /// Stores the long[] by reference. Values changed in the caller's array before the call are
        /// the ones sent.
        /// </summary>
        public sendAlertaTransacc(string arg0, string arg1, long[] arg2) {
            this.arg0 = arg0;
            this.arg1 = arg1;
            this.arg2 = arg2;
        }
    }

    [System.ServiceModel.MessageContractAttribute(WrapperName="sendAlertaTransaccResponse", WrapperNamespace="http://business.mywebservice.inssjp.com/", IsWrapped=true)]
    public partial class sendAlertaTransaccResponse {
        /// <summary>
        /// The reply is a webServiceResult, read from the return element. It is null when that
        /// element is absent.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public webServiceResult @return;
    }

    [System.ServiceModel.MessageContractAttribute(WrapperName="sendMedicamentos", WrapperNamespace="http://business.mywebservice.inssjp.com/", IsWrapped=true)]
    public partial class sendMedicamentos {
        /// <summary>
        /// The medicamentosDTO items are written as repeated arg0 elements at the head of the
        /// wrapper, in array order, followed by arg1 and arg2.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute("arg0", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public medicamentosDTO[] arg0;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg1;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=2)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg2;

        /// <summary>
        /// With this constructor the arrays and strings are null, so none of the three elements
        /// appears in the request.
        /// </summary>
        public sendMedicamentos() {
        }

        /// <summary>
        /// Same positional order as sendMedicamentosFraccion's constructor, but with a
        /// medicamentosDTO array. Handing it the Fraccion or DHSerie item type does not compile.
        /// </summary>
        public sendMedicamentos(medicamentosDTO[] arg0, string arg1, string arg2) {
            this.arg0 = arg0;
            this.arg1 = arg1;
            this.arg2 = arg2;
        }
    }

    [System.ServiceModel.MessageContractAttribute(WrapperName="sendMedicamentosResponse", WrapperNamespace="http://business.mywebservice.inssjp.com/", IsWrapped=true)]
    public partial class sendMedicamentosResponse {
        /// <summary>
        /// This is the reply to sendMedicamentos, read into the same webServiceResult type as the
        /// other send operations that share this shape.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public webServiceResult @return;
    }

    [System.ServiceModel.MessageContractAttribute(WrapperName="getConsultaStock", WrapperNamespace="http://business.mywebservice.inssjp.com/", IsWrapped=true)]
    public partial class getConsultaStock {
        /// <summary>
        /// getConsultaStock carries eleven members, Order 0 to 10. arg0 to arg4 are strings, arg5
        /// is a long, arg6 to arg8 are strings, and arg9 and arg10 are longs.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg0;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg1;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=2)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg2;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=3)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg3;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=4)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg4;
        /// <summary>
        /// arg5, the first long, is always written and is 0 when left unset. Only the strings
        /// around it drop out when null.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=5)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long arg5;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=6)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg6;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=7)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg7;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=8)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg8;
        /// <summary>
        /// arg9 and arg10 close the message as two longs. A request built empty still sends
        /// &lt;arg9&gt;0&lt;/arg9&gt; and &lt;arg10&gt;0&lt;/arg10&gt;.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=9)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long arg9;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=10)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long arg10;

        /// <summary>
        /// Leaves the eight strings null and the three longs at 0.
        /// </summary>
        public getConsultaStock() {
        }

        /// <summary>
        /// Parameters follow Order 0 to 10 exactly. The three long positions, arg5, arg9 and arg10,
        /// are the only places a number literal is accepted without conversion.
        /// </summary>
        public getConsultaStock(string arg0, string arg1, string arg2, string arg3, string arg4, long arg5, string arg6, string arg7, string arg8, long arg9, long arg10) {
            this.arg0 = arg0;
            this.arg1 = arg1;
            this.arg2 = arg2;
            this.arg3 = arg3;
            this.arg4 = arg4;
            this.arg5 = arg5;
            this.arg6 = arg6;
            this.arg7 = arg7;
            this.arg8 = arg8;
            this.arg9 = arg9;
            this.arg10 = arg10;
        }
    }

    [System.ServiceModel.MessageContractAttribute(WrapperName="getConsultaStockResponse", WrapperNamespace="http://business.mywebservice.inssjp.com/", IsWrapped=true)]
    public partial class getConsultaStockResponse {
        /// <summary>
        /// consultaStockWSResult is read from the return element and is null if the reply carries
        /// none.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public consultaStockWSResult @return;
    }

    [System.ServiceModel.MessageContractAttribute(WrapperName="getEnviosPropiosAlertados", WrapperNamespace="http://business.mywebservice.inssjp.com/", IsWrapped=true)]
    public partial class getEnviosPropiosAlertados {
        /// <summary>
        /// getEnviosPropiosAlertados has sixteen members. Its first eight match
        /// getTransaccionesNoConfirmadas in type: two strings, a long, four strings, a long. After
        /// arg13 the two differ, with longs at arg14 and arg15 here.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg0;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg1;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=2)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long arg2;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=3)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg3;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=4)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg4;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=5)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg5;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=6)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg6;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=7)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long arg7;
        /// <summary>
        /// arg8 to arg13 are six strings, against eight in the same run of
        /// getTransaccionesNoConfirmadas. Arguments copied from that request shift by position
        /// after arg13.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=8)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg8;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=9)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg9;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=10)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg10;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=11)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg11;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=12)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg12;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=13)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg13;
        /// <summary>
        /// arg14 and arg15 are the closing longs. They are always present in the request and
        /// default to 0.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=14)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long arg14;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=15)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long arg15;

        /// <summary>
        /// Creates the request with twelve null strings, which are omitted, and four zero longs,
        /// which are sent.
        /// </summary>
        public getEnviosPropiosAlertados() {
        }

        /// <summary>
        /// The sixteen parameters map one to one, in order, onto arg0 to arg15.
        /// </summary>
        public getEnviosPropiosAlertados(string arg0, string arg1, long arg2, string arg3, string arg4, string arg5, string arg6, long arg7, string arg8, string arg9, string arg10, string arg11, string arg12, string arg13, long arg14, long arg15) {
            this.arg0 = arg0;
            this.arg1 = arg1;
            this.arg2 = arg2;
            this.arg3 = arg3;
            this.arg4 = arg4;
            this.arg5 = arg5;
            this.arg6 = arg6;
            this.arg7 = arg7;
            this.arg8 = arg8;
            this.arg9 = arg9;
            this.arg10 = arg10;
            this.arg11 = arg11;
            this.arg12 = arg12;
            this.arg13 = arg13;
            this.arg14 = arg14;
            this.arg15 = arg15;
        }
    }

    [System.ServiceModel.MessageContractAttribute(WrapperName="getEnviosPropiosAlertadosResponse", WrapperNamespace="http://business.mywebservice.inssjp.com/", IsWrapped=true)]
    public partial class getEnviosPropiosAlertadosResponse {
        /// <summary>
        /// The reply shares transaccionesNoConfirmadasWSResult with
        /// getTransaccionesNoConfirmadasResponse, even though the requests differ.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public transaccionesNoConfirmadasWSResult @return;
    }

    [System.ServiceModel.MessageContractAttribute(WrapperName="sendCancelacTransaccParcial", WrapperNamespace="http://business.mywebservice.inssjp.com/", IsWrapped=true)]
    public partial class sendCancelacTransaccParcial {
        /// <summary>
        /// sendCancelacTransaccParcial begins with a long like sendCancelacTransacc, then carries
        /// four strings instead of two. The long is always sent, 0 if unset.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long arg0;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg1;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=2)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg2;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=3)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg3;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=4)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg4;

        /// <summary>
        /// Leaves arg0 at 0 and the four strings null.
        /// </summary>
        public sendCancelacTransaccParcial() {
        }

        /// <summary>
        /// Positional: one long, then arg1 to arg4 as strings, matching Order 0 to 4.
        /// </summary>
        public sendCancelacTransaccParcial(long arg0, string arg1, string arg2, string arg3, string arg4) {
            this.arg0 = arg0;
            this.arg1 = arg1;
            this.arg2 = arg2;
            this.arg3 = arg3;
            this.arg4 = arg4;
        }
    }

    [System.ServiceModel.MessageContractAttribute(WrapperName="sendCancelacTransaccParcialResponse", WrapperNamespace="http://business.mywebservice.inssjp.com/", IsWrapped=true)]
    public partial class sendCancelacTransaccParcialResponse {
        /// <summary>
        /// The reply is read into webServiceResult, the same type as the full cancellation's reply.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public webServiceResult @return;
    }

    [System.ServiceModel.MessageContractAttribute(WrapperName="getTransaccionesWS", WrapperNamespace="http://business.mywebservice.inssjp.com/", IsWrapped=true)]
    public partial class getTransaccionesWS {
        /// <summary>
        /// getTransaccionesWS has eighteen members, with longs at arg2, arg6, arg15, arg16 and
        /// arg17. Its second long sits at arg6, where getTransaccionesNoConfirmadas has a string,
        /// so values can't be carried over between the two by position.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg0;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg1;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=2)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long arg2;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=3)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg3;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=4)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg4;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=5)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg5;
        /// <summary>
        /// arg6 is a long and goes out as 0 when not set.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=6)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long arg6;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=7)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg7;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=8)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg8;
        /// <summary>
        /// arg7 to arg14 form a run of eight strings. A null string in this run drops just that
        /// element, and the others keep their order.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=9)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg9;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=10)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg10;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=11)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg11;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=12)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg12;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=13)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg13;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=14)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg14;
        /// <summary>
        /// arg15, arg16 and arg17 are three trailing longs that are always written.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=15)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long arg15;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=16)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long arg16;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=17)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long arg17;

        /// <summary>
        /// Leaves fourteen strings null and four longs at 0.
        /// </summary>
        public getTransaccionesWS() {
        }

        /// <summary>
        /// Eighteen positional parameters in Order sequence. The long slots are the 3rd, 7th, 16th,
        /// 17th and 18th arguments.
        /// </summary>
        public getTransaccionesWS(string arg0, string arg1, long arg2, string arg3, string arg4, string arg5, long arg6, string arg7, string arg8, string arg9, string arg10, string arg11, string arg12, string arg13, string arg14, long arg15, long arg16, long arg17) {
            this.arg0 = arg0;
            this.arg1 = arg1;
            this.arg2 = arg2;
            this.arg3 = arg3;
            this.arg4 = arg4;
            this.arg5 = arg5;
            this.arg6 = arg6;
            this.arg7 = arg7;
            this.arg8 = arg8;
            this.arg9 = arg9;
            this.arg10 = arg10;
            this.arg11 = arg11;
            this.arg12 = arg12;
            this.arg13 = arg13;
            this.arg14 = arg14;
            this.arg15 = arg15;
            this.arg16 = arg16;
            this.arg17 = arg17;
        }
    }

    [System.ServiceModel.MessageContractAttribute(WrapperName="getTransaccionesWSResponse", WrapperNamespace="http://business.mywebservice.inssjp.com/", IsWrapped=true)]
    public partial class getTransaccionesWSResponse {
        /// <summary>
        /// transaccionesWSResult is null when the reply has no return element.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public transaccionesWSResult @return;
    }

    [System.ServiceModel.MessageContractAttribute(WrapperName="getCatalogoElectronicoByGTIN", WrapperNamespace="http://business.mywebservice.inssjp.com/", IsWrapped=true)]
    public partial class getCatalogoElectronicoByGTIN {
        /// <summary>
        /// getCatalogoElectronicoByGTIN sends six strings, arg0 to arg5, and then two longs, arg6
        /// and arg7.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg0;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg1;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=2)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg2;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=3)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg3;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=4)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg4;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=5)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg5;
        /// <summary>
        /// arg6 and arg7 are the only value-type members, so they are the only ones sent when every
        /// string is null.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=6)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long arg6;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=7)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long arg7;

        /// <summary>
        /// An instance from this constructor sends just &lt;arg6&gt;0&lt;/arg6&gt; and
        /// &lt;arg7&gt;0&lt;/arg7&gt; inside the wrapper.
        /// </summary>
        public getCatalogoElectronicoByGTIN() {
        }

        /// <summary>
        /// Takes six strings, then two longs, in the order they are written.
        /// </summary>
        public getCatalogoElectronicoByGTIN(string arg0, string arg1, string arg2, string arg3, string arg4, string arg5, long arg6, long arg7) {
            this.arg0 = arg0;
            this.arg1 = arg1;
            this.arg2 = arg2;
            this.arg3 = arg3;
            this.arg4 = arg4;
            this.arg5 = arg5;
            this.arg6 = arg6;
            this.arg7 = arg7;
        }
    }

    [System.ServiceModel.MessageContractAttribute(WrapperName="getCatalogoElectronicoByGTINResponse", WrapperNamespace="http://business.mywebservice.inssjp.com/", IsWrapped=true)]
    public partial class getCatalogoElectronicoByGTINResponse {
        /// <summary>
        /// The reply carries catalogoGTINResult, a type distinct from the GLN query's result.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public catalogoGTINResult @return;
    }

    [System.ServiceModel.MessageContractAttribute(WrapperName="getCatalogoElectronicoByGLN", WrapperNamespace="http://business.mywebservice.inssjp.com/", IsWrapped=true)]
    public partial class getCatalogoElectronicoByGLN {
        /// <summary>
        /// getCatalogoElectronicoByGLN sends five strings, arg0 to arg4, then four longs, arg5 to
        /// arg8, and then a final string, arg9.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg0;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg1;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=2)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg2;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=3)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg3;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=4)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg4;
        /// <summary>
        /// arg5 to arg8 are four consecutive longs. Swapping any two of them still compiles but
        /// sends the values under the wrong element names.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=5)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long arg5;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=6)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long arg6;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=7)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long arg7;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=8)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public long arg8;
        /// <summary>
        /// arg9 is a string that follows the longs, with Order 9. It is omitted when null, while
        /// the four longs before it are still sent.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=9)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg9;

        /// <summary>
        /// Leaves the six strings null and the four longs at 0.
        /// </summary>
        public getCatalogoElectronicoByGLN() {
        }

        /// <summary>
        /// Ten positional parameters. The long slots are the 6th through 9th, and the last
        /// parameter is a string again.
        /// </summary>
        public getCatalogoElectronicoByGLN(string arg0, string arg1, string arg2, string arg3, string arg4, long arg5, long arg6, long arg7, long arg8, string arg9) {
            this.arg0 = arg0;
            this.arg1 = arg1;
            this.arg2 = arg2;
            this.arg3 = arg3;
            this.arg4 = arg4;
            this.arg5 = arg5;
            this.arg6 = arg6;
            this.arg7 = arg7;
            this.arg8 = arg8;
            this.arg9 = arg9;
        }
    }

    [System.ServiceModel.MessageContractAttribute(WrapperName="getCatalogoElectronicoByGLNResponse", WrapperNamespace="http://business.mywebservice.inssjp.com/", IsWrapped=true)]
    public partial class getCatalogoElectronicoByGLNResponse {
        /// <summary>
        /// catalogoGLNResult is read from the return element of this reply.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public catalogoGLNResult @return;
    }

    [System.ServiceModel.MessageContractAttribute(WrapperName="sendAsignarNroAutorizacion", WrapperNamespace="http://business.mywebservice.inssjp.com/", IsWrapped=true)]
    public partial class sendAsignarNroAutorizacion {
        /// <summary>
        /// sendAsignarNroAutorizacion carries five strings and no long. Any member left null is
        /// simply absent, and an instance from the parameterless constructor sends an empty
        /// wrapper.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg0;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg1;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=2)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg2;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=3)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg3;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=4)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg4;

        /// <summary>
        /// All five strings start null, so nothing inside the wrapper is sent until they are set.
        /// </summary>
        public sendAsignarNroAutorizacion() {
        }

        /// <summary>
        /// The five strings are assigned in Order 0 to 4. Because all share one type, a misordered
        /// call compiles and sends each value under the wrong element name.
        /// </summary>
        public sendAsignarNroAutorizacion(string arg0, string arg1, string arg2, string arg3, string arg4) {
            this.arg0 = arg0;
            this.arg1 = arg1;
            this.arg2 = arg2;
            this.arg3 = arg3;
            this.arg4 = arg4;
        }
    }

    [System.ServiceModel.MessageContractAttribute(WrapperName="sendAsignarNroAutorizacionResponse", WrapperNamespace="http://business.mywebservice.inssjp.com/", IsWrapped=true)]
    public partial class sendAsignarNroAutorizacionResponse {
        /// <summary>
        /// The reply is a webServiceResult, like the other send operations except
        /// sendConfirmaTransacc.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public webServiceResult @return;
    }

    [System.ServiceModel.MessageContractAttribute(WrapperName="getConsultaNumeroAutorizacion", WrapperNamespace="http://business.mywebservice.inssjp.com/", IsWrapped=true)]
    public partial class getConsultaNumeroAutorizacion {
        /// <summary>
        /// getConsultaNumeroAutorizacion sends four strings, arg0 to arg3, each omitted when null.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg0;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg1;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=2)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg2;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=3)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg3;

        /// <summary>
        /// Leaves all four strings null.
        /// </summary>
        public getConsultaNumeroAutorizacion() {
        }

        /// <summary>
        /// Four string parameters taken in Order sequence. Their order is the only thing that tells
        /// them apart.
        /// </summary>
        public getConsultaNumeroAutorizacion(string arg0, string arg1, string arg2, string arg3) {
            this.arg0 = arg0;
            this.arg1 = arg1;
            this.arg2 = arg2;
            this.arg3 = arg3;
        }
    }

    [System.ServiceModel.MessageContractAttribute(WrapperName="getConsultaNumeroAutorizacionResponse", WrapperNamespace="http://business.mywebservice.inssjp.com/", IsWrapped=true)]
    public partial class getConsultaNumeroAutorizacionResponse {
        /// <summary>
        /// The return element is read straight into consultaNumeroAutorizacionDTO. The field stays
        /// null when the reply has no such element.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public consultaNumeroAutorizacionDTO @return;
    }

    [System.ServiceModel.MessageContractAttribute(WrapperName="sendMedicamentosDHSerie", WrapperNamespace="http://business.mywebservice.inssjp.com/", IsWrapped=true)]
    public partial class sendMedicamentosDHSerie {
        /// <summary>
        /// Each medicamentosDTODHSerie item becomes its own arg0 element at the head of the
        /// wrapper. A null or empty array sends only arg1 and arg2.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute("arg0", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public medicamentosDTODHSerie[] arg0;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg1;
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=2)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string arg2;

        /// <summary>
        /// Leaves the array and both strings null.
        /// </summary>
        public sendMedicamentosDHSerie() {
        }

        /// <summary>
        /// Same layout as the other two medicamentos request constructors: the array, kept by
        /// reference, then two strings.
        /// </summary>
        public sendMedicamentosDHSerie(medicamentosDTODHSerie[] arg0, string arg1, string arg2) {
            this.arg0 = arg0;
            this.arg1 = arg1;
            this.arg2 = arg2;
        }
    }

    [System.ServiceModel.MessageContractAttribute(WrapperName="sendMedicamentosDHSerieResponse", WrapperNamespace="http://business.mywebservice.inssjp.com/", IsWrapped=true)]
    public partial class sendMedicamentosDHSerieResponse {
        /// <summary>
        /// This reply for sendMedicamentosDHSerie is, like the others, read from a return element
        /// into webServiceResult. It is null if that element is missing.
        /// </summary>
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://business.mywebservice.inssjp.com/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public webServiceResult @return;
    }
}
