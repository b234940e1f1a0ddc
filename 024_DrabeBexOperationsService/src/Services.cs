namespace DrabeBex.OperationsService {
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://api.ralranix.com.ar")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18408")]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class Operations : object, System.ComponentModel.INotifyPropertyChanged {
        
        private string rESULTCODEField;
        
        private string rESULTMESSAGEField;
        
        private System.Nullable<System.DateTime> dATETIMEField;
        
        private string oPERATIONIDField;
        
        private string cURRENCYCODEField;
        
        private System.Nullable<float> aMOUNTField;
        
        private System.Nullable<float> aMOUNTBUYERField;
        
        private System.Nullable<float> bANKIDField;
        
        private System.Nullable<float> pROMOTIONIDField;
        
        private string tYPEField;
        
        private string iNSTALLMENTPAYMENTSField;
        
        private string cUSTOMEREMAILField;
        
        private string iDENTIFICATIONTYPEField;
        
        private string iDENTIFICATIONField;
        
        private string cARDNUMBERField;
        
        private string cARDHOLDERNAMEField;
        
        private string tICKETNUMBERField;
        
        private string aUTHORIZATIONCODEField;
        
        private string bARCODEField;
        
        private string cOUPONEXPDATEField;
        
        private string cOUPONSECEXPDATEField;
        
        private string cOUPONSUBSCRIBERField;
        
        private string pAYMENTMETHODCODEField;
        
        private string pAYMENTMETHODNAMEField;
        
        private string pAYMENTMETHODTYPEField;
        
        private string rEFUNDEDField;
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true, Order=0)]
        public string RESULTCODE {
            get {
                return this.rESULTCODEField;
            }
            set {
                this.rESULTCODEField = value;
                this.RaisePropertyChanged("RESULTCODE");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true, Order=1)]
        public string RESULTMESSAGE {
            get {
                return this.rESULTMESSAGEField;
            }
            set {
                this.rESULTMESSAGEField = value;
                this.RaisePropertyChanged("RESULTMESSAGE");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true, Order=2)]
        public System.Nullable<System.DateTime> DATETIME {
            get {
                return this.dATETIMEField;
            }
            set {
                this.dATETIMEField = value;
                this.RaisePropertyChanged("DATETIME");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true, Order=3)]
        public string OPERATIONID {
            get {
                return this.oPERATIONIDField;
            }
            set {
                this.oPERATIONIDField = value;
                this.RaisePropertyChanged("OPERATIONID");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true, Order=4)]
        public string CURRENCYCODE {
            get {
                return this.cURRENCYCODEField;
            }
            set {
                this.cURRENCYCODEField = value;
                this.RaisePropertyChanged("CURRENCYCODE");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true, Order=5)]
        public System.Nullable<float> AMOUNT {
            get {
                return this.aMOUNTField;
            }
            set {
                this.aMOUNTField = value;
                this.RaisePropertyChanged("AMOUNT");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true, Order=6)]
        public System.Nullable<float> AMOUNTBUYER {
            get {
                return this.aMOUNTBUYERField;
            }
            set {
                this.aMOUNTBUYERField = value;
                this.RaisePropertyChanged("AMOUNTBUYER");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true, Order=7)]
        public System.Nullable<float> BANKID {
            get {
                return this.bANKIDField;
            }
            set {
                this.bANKIDField = value;
                this.RaisePropertyChanged("BANKID");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true, Order=8)]
        public System.Nullable<float> PROMOTIONID {
            get {
                return this.pROMOTIONIDField;
            }
            set {
                this.pROMOTIONIDField = value;
                this.RaisePropertyChanged("PROMOTIONID");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true, Order=9)]
        public string TYPE {
            get {
                return this.tYPEField;
            }
            set {
                this.tYPEField = value;
                this.RaisePropertyChanged("TYPE");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true, Order=10)]
        public string INSTALLMENTPAYMENTS {
            get {
                return this.iNSTALLMENTPAYMENTSField;
            }
            set {
                this.iNSTALLMENTPAYMENTSField = value;
                this.RaisePropertyChanged("INSTALLMENTPAYMENTS");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true, Order=11)]
        public string CUSTOMEREMAIL {
            get {
                return this.cUSTOMEREMAILField;
            }
            set {
                this.cUSTOMEREMAILField = value;
                this.RaisePropertyChanged("CUSTOMEREMAIL");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true, Order=12)]
        public string IDENTIFICATIONTYPE {
            get {
                return this.iDENTIFICATIONTYPEField;
            }
            set {
                this.iDENTIFICATIONTYPEField = value;
                this.RaisePropertyChanged("IDENTIFICATIONTYPE");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true, Order=13)]
        public string IDENTIFICATION {
            get {
                return this.iDENTIFICATIONField;
            }
            set {
                this.iDENTIFICATIONField = value;
                this.RaisePropertyChanged("IDENTIFICATION");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true, Order=14)]
        public string CARDNUMBER {
            get {
                return this.cARDNUMBERField;
            }
            set {
                this.cARDNUMBERField = value;
                this.RaisePropertyChanged("CARDNUMBER");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true, Order=15)]
        public string CARDHOLDERNAME {
            get {
                return this.cARDHOLDERNAMEField;
            }
            set {
                this.cARDHOLDERNAMEField = value;
                this.RaisePropertyChanged("CARDHOLDERNAME");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(DataType="integer", IsNullable=true, Order=16)]
        public string TICKETNUMBER {
            get {
                return this.tICKETNUMBERField;
            }
            set {
                this.tICKETNUMBERField = value;
                this.RaisePropertyChanged("TICKETNUMBER");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true, Order=17)]
        public string AUTHORIZATIONCODE {
            get {
                return this.aUTHORIZATIONCODEField;
            }
            set {
                this.aUTHORIZATIONCODEField = value;
                this.RaisePropertyChanged("AUTHORIZATIONCODE");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true, Order=18)]
        public string BARCODE {
            get {
                return this.bARCODEField;
            }
            set {
                this.bARCODEField = value;
                this.RaisePropertyChanged("BARCODE");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true, Order=19)]
        public string COUPONEXPDATE {
            get {
                return this.cOUPONEXPDATEField;
            }
            set {
                this.cOUPONEXPDATEField = value;
                this.RaisePropertyChanged("COUPONEXPDATE");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true, Order=20)]
        public string COUPONSECEXPDATE {
            get {
                return this.cOUPONSECEXPDATEField;
            }
            set {
                this.cOUPONSECEXPDATEField = value;
                this.RaisePropertyChanged("COUPONSECEXPDATE");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true, Order=21)]
        public string COUPONSUBSCRIBER {
            get {
                return this.cOUPONSUBSCRIBERField;
            }
            set {
                this.cOUPONSUBSCRIBERField = value;
                this.RaisePropertyChanged("COUPONSUBSCRIBER");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true, Order=22)]
        public string PAYMENTMETHODCODE {
            get {
                return this.pAYMENTMETHODCODEField;
            }
            set {
                this.pAYMENTMETHODCODEField = value;
                this.RaisePropertyChanged("PAYMENTMETHODCODE");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true, Order=23)]
        public string PAYMENTMETHODNAME {
            get {
                return this.pAYMENTMETHODNAMEField;
            }
            set {
                this.pAYMENTMETHODNAMEField = value;
                this.RaisePropertyChanged("PAYMENTMETHODNAME");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true, Order=24)]
        public string PAYMENTMETHODTYPE {
            get {
                return this.pAYMENTMETHODTYPEField;
            }
            set {
                this.pAYMENTMETHODTYPEField = value;
                this.RaisePropertyChanged("PAYMENTMETHODTYPE");
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true, Order=25)]
        public string REFUNDED {
            get {
                return this.rEFUNDEDField;
            }
            set {
                this.rEFUNDEDField = value;
                this.RaisePropertyChanged("REFUNDED");
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.MessageContractAttribute(WrapperName="_getgetbyrangedatetime", WrapperNamespace="http://api.ralranix.com.ar", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    internal class _getgetbyrangedatetimeRequest {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://api.ralranix.com.ar", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string MERCHANT;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://api.ralranix.com.ar", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute(DataType="date", IsNullable=true)]
        public System.Nullable<System.DateTime> STARTDATE;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://api.ralranix.com.ar", Order=2)]
        [System.Xml.Serialization.XmlElementAttribute(DataType="date", IsNullable=true)]
        public System.Nullable<System.DateTime> ENDDATE;
        
        public _getgetbyrangedatetimeRequest() {
        }
        
        public _getgetbyrangedatetimeRequest(string MERCHANT, System.Nullable<System.DateTime> STARTDATE, System.Nullable<System.DateTime> ENDDATE) {
            this.MERCHANT = MERCHANT;
            this.STARTDATE = STARTDATE;
            this.ENDDATE = ENDDATE;
        }
    }

    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.MessageContractAttribute(WrapperName="GetByRangeDateTime", WrapperNamespace="http://api.ralranix.com.ar", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    internal class GetByRangeDateTimeRequest {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://api.ralranix.com.ar", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string MERCHANT;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://api.ralranix.com.ar", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute(DataType="date", IsNullable=true)]
        public System.Nullable<System.DateTime> STARTDATE;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://api.ralranix.com.ar", Order=2)]
        [System.Xml.Serialization.XmlElementAttribute(DataType="date", IsNullable=true)]
        public System.Nullable<System.DateTime> ENDDATE;
        
        public GetByRangeDateTimeRequest() {
        }
        
        public GetByRangeDateTimeRequest(string MERCHANT, System.Nullable<System.DateTime> STARTDATE, System.Nullable<System.DateTime> ENDDATE) {
            this.MERCHANT = MERCHANT;
            this.STARTDATE = STARTDATE;
            this.ENDDATE = ENDDATE;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.MessageContractAttribute(WrapperName="GetByOperationId", WrapperNamespace="http://api.ralranix.com.ar", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    internal class GetByOperationIdRequest {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://api.ralranix.com.ar", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string MERCHANT;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://api.ralranix.com.ar", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string OPERATIONID;
        
        public GetByOperationIdRequest() {
        }
        
        public GetByOperationIdRequest(string MERCHANT, string OPERATIONID) {
            this.MERCHANT = MERCHANT;
            this.OPERATIONID = OPERATIONID;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.MessageContractAttribute(WrapperName="_getgetbyoperationid", WrapperNamespace="http://api.ralranix.com.ar", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    internal class _getgetbyoperationidRequest {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://api.ralranix.com.ar", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string MERCHANT;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://api.ralranix.com.ar", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string OPERATIONID;
        
        public _getgetbyoperationidRequest() {
        }
        
        public _getgetbyoperationidRequest(string MERCHANT, string OPERATIONID) {
            this.MERCHANT = MERCHANT;
            this.OPERATIONID = OPERATIONID;
        }
    }
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    internal class OperationsPortTypeClient : System.ServiceModel.ClientBase<OperationsPortType>, OperationsPortType {
        
        public OperationsPortTypeClient() {
        }
        
        public OperationsPortTypeClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public OperationsPortTypeClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public OperationsPortTypeClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public OperationsPortTypeClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        _getgetbyrangedatetimeResponse OperationsPortType._getgetbyrangedatetime(_getgetbyrangedatetimeRequest request) {
            return base.Channel._getgetbyrangedatetime(request);
        }
        
        public Operations[] _getgetbyrangedatetime(string MERCHANT, System.Nullable<System.DateTime> STARTDATE, System.Nullable<System.DateTime> ENDDATE) {
            _getgetbyrangedatetimeRequest inValue = new _getgetbyrangedatetimeRequest();
            inValue.MERCHANT = MERCHANT;
            inValue.STARTDATE = STARTDATE;
            inValue.ENDDATE = ENDDATE;
            _getgetbyrangedatetimeResponse retVal = ((OperationsPortType)(this))._getgetbyrangedatetime(inValue);
            return retVal.Operations;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetByRangeDateTimeResponse OperationsPortType.GetByRangeDateTime(GetByRangeDateTimeRequest request) {
            return base.Channel.GetByRangeDateTime(request);
        }
        
        public Operations[] GetByRangeDateTime(string MERCHANT, System.Nullable<System.DateTime> STARTDATE, System.Nullable<System.DateTime> ENDDATE) {
            GetByRangeDateTimeRequest inValue = new GetByRangeDateTimeRequest();
            inValue.MERCHANT = MERCHANT;
            inValue.STARTDATE = STARTDATE;
            inValue.ENDDATE = ENDDATE;
            GetByRangeDateTimeResponse retVal = ((OperationsPortType)(this)).GetByRangeDateTime(inValue);
            return retVal.Operations;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetByOperationIdResponse OperationsPortType.GetByOperationId(GetByOperationIdRequest request) {
            return base.Channel.GetByOperationId(request);
        }
        
        public Operations[] GetByOperationId(string MERCHANT, string OPERATIONID) {
            GetByOperationIdRequest inValue = new GetByOperationIdRequest();
            inValue.MERCHANT = MERCHANT;
            inValue.OPERATIONID = OPERATIONID;
            GetByOperationIdResponse retVal = ((OperationsPortType)(this)).GetByOperationId(inValue);
            return retVal.Operations;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        _getgetbyoperationidResponse OperationsPortType._getgetbyoperationid(_getgetbyoperationidRequest request) {
            return base.Channel._getgetbyoperationid(request);
        }
        
        public Operations[] _getgetbyoperationid(string MERCHANT, string OPERATIONID) {
            _getgetbyoperationidRequest inValue = new _getgetbyoperationidRequest();
            inValue.MERCHANT = MERCHANT;
            inValue.OPERATIONID = OPERATIONID;
            _getgetbyoperationidResponse retVal = ((OperationsPortType)(this))._getgetbyoperationid(inValue);
            return retVal.Operations;
        }
    }
}

namespace DrabeBex.AuthorizeService {
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.MessageContractAttribute(WrapperName="SendAuthorizeRequest", WrapperNamespace="http://api.ralranix.com.ar", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    internal class SendAuthorizeRequestRequest {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://api.ralranix.com.ar", Order=0)]
        public string Security;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://api.ralranix.com.ar", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Session;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://api.ralranix.com.ar", Order=2)]
        public string Merchant;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://api.ralranix.com.ar", Order=3)]
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string URL_OK;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://api.ralranix.com.ar", Order=4)]
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string URL_ERROR;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://api.ralranix.com.ar", Order=5)]
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string EncodingMethod;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://api.ralranix.com.ar", Order=6)]
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public object Payload;
        
        public SendAuthorizeRequestRequest() {
        }
        
        public SendAuthorizeRequestRequest(string Security, string Session, string Merchant, string URL_OK, string URL_ERROR, string EncodingMethod, object Payload) {
            this.Security = Security;
            this.Session = Session;
            this.Merchant = Merchant;
            this.URL_OK = URL_OK;
            this.URL_ERROR = URL_ERROR;
            this.EncodingMethod = EncodingMethod;
            this.Payload = Payload;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.MessageContractAttribute(WrapperName="SendAuthorizeRequestResponse", WrapperNamespace="http://api.ralranix.com.ar", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    internal class SendAuthorizeRequestResponse {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://api.ralranix.com.ar", Order=0)]
        public int StatusCode;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://api.ralranix.com.ar", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string StatusMessage;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://api.ralranix.com.ar", Order=2)]
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string URL_Request;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://api.ralranix.com.ar", Order=3)]
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string RequestKey;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://api.ralranix.com.ar", Order=4)]
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string PublicRequestKey;
        
        public SendAuthorizeRequestResponse() {
        }
        
        public SendAuthorizeRequestResponse(int StatusCode, string StatusMessage, string URL_Request, string RequestKey, string PublicRequestKey) {
            this.StatusCode = StatusCode;
            this.StatusMessage = StatusMessage;
            this.URL_Request = URL_Request;
            this.RequestKey = RequestKey;
            this.PublicRequestKey = PublicRequestKey;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.MessageContractAttribute(WrapperName="GetAuthorizeAnswer", WrapperNamespace="http://api.ralranix.com.ar", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    internal class GetAuthorizeAnswerRequest {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://api.ralranix.com.ar", Order=0)]
        public string Security;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://api.ralranix.com.ar", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string Session;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://api.ralranix.com.ar", Order=2)]
        public string Merchant;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://api.ralranix.com.ar", Order=3)]
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string RequestKey;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://api.ralranix.com.ar", Order=4)]
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string AnswerKey;
        
        public GetAuthorizeAnswerRequest() {
        }
        
        public GetAuthorizeAnswerRequest(string Security, string Session, string Merchant, string RequestKey, string AnswerKey) {
            this.Security = Security;
            this.Session = Session;
            this.Merchant = Merchant;
            this.RequestKey = RequestKey;
            this.AnswerKey = AnswerKey;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.MessageContractAttribute(WrapperName="GetAuthorizeAnswerResponse", WrapperNamespace="http://api.ralranix.com.ar", IsWrapped=true)]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    internal class GetAuthorizeAnswerResponse {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://api.ralranix.com.ar", Order=0)]
        public int StatusCode;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://api.ralranix.com.ar", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string StatusMessage;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://api.ralranix.com.ar", Order=2)]
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string AuthorizationKey;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://api.ralranix.com.ar", Order=3)]
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string EncodingMethod;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://api.ralranix.com.ar", Order=4)]
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public object Payload;
        
        public GetAuthorizeAnswerResponse() {
        }
        
        public GetAuthorizeAnswerResponse(int StatusCode, string StatusMessage, string AuthorizationKey, string EncodingMethod, object Payload) {
            this.StatusCode = StatusCode;
            this.StatusMessage = StatusMessage;
            this.AuthorizationKey = AuthorizationKey;
            this.EncodingMethod = EncodingMethod;
            this.Payload = Payload;
        }
    }
}
