namespace jalnozo.services.flexnet.LicenseService
{
    using System.Web.Services;
    using System.Diagnostics;
    using System.Web.Services.Protocols;
    using System;
    using System.Xml.Serialization;


    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.33440")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Web.Services.WebServiceBindingAttribute(Name="LicenseServiceSoapBinding", Namespace="urn:com.macrovision:flexnet/operations")]
    public class LicenseService : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        private System.Threading.SendOrPostCallback getFulfillmentCountOperationCompleted;
        
        private System.Threading.SendOrPostCallback getFulfillmentsQueryOperationCompleted;
        
        private System.Threading.SendOrPostCallback getFulfillmentPropertiesQueryOperationCompleted;
        
        private System.Threading.SendOrPostCallback rehostLicenseOperationCompleted;
        
        private System.Threading.SendOrPostCallback returnLicenseOperationCompleted;
        
        private System.Threading.SendOrPostCallback repairLicenseOperationCompleted;
        
        private System.Threading.SendOrPostCallback getFulfillmentAttributesFromModelOperationCompleted;
        
        private System.Threading.SendOrPostCallback getHostAttributesFromLicenseTechnologyOperationCompleted;
        
        private System.Threading.SendOrPostCallback verifyCreateLicenseOperationCompleted;
        
        private System.Threading.SendOrPostCallback createLicenseOperationCompleted;
        
        private System.Threading.SendOrPostCallback activateShortCodeOperationCompleted;
        
        private System.Threading.SendOrPostCallback repairShortCodeOperationCompleted;
        
        private System.Threading.SendOrPostCallback returnShortCodeOperationCompleted;
        
        private System.Threading.SendOrPostCallback emailLicenseOperationCompleted;
        
        private System.Threading.SendOrPostCallback consolidateFulfillmentsOperationCompleted;
        
        private System.Threading.SendOrPostCallback getConsolidatedFulfillmentCountOperationCompleted;
        
        private System.Threading.SendOrPostCallback getConsolidatedFulfillmentsQueryOperationCompleted;
        
        private System.Threading.SendOrPostCallback getFulfillmentAttributesForBatchActivationOperationCompleted;
        
        private System.Threading.SendOrPostCallback createLicensesAsBatchOperationCompleted;
        
        private System.Threading.SendOrPostCallback createLicensesAsBatchAndConsolidateOperationCompleted;
        
        private System.Threading.SendOrPostCallback emailConsolidatedLicensesOperationCompleted;
        
        private System.Threading.SendOrPostCallback manualActivationOperationCompleted;
        
        private System.Threading.SendOrPostCallback manualRepairOperationCompleted;
        
        private System.Threading.SendOrPostCallback manualReturnOperationCompleted;
        
        private System.Threading.SendOrPostCallback getFulfillmentHistoryOperationCompleted;
        
        private System.Threading.SendOrPostCallback createChildLineItemFulfillmentOperationCompleted;
        
        private System.Threading.SendOrPostCallback upgradeFulfillmentOperationCompleted;
        
        private System.Threading.SendOrPostCallback upsellFulfillmentOperationCompleted;
        
        private System.Threading.SendOrPostCallback renewFulfillmentOperationCompleted;
        
        private System.Threading.SendOrPostCallback setLicenseOperationCompleted;
        
        private System.Threading.SendOrPostCallback deleteOnholdFulfillmentsOperationCompleted;
        
        private System.Threading.SendOrPostCallback offlineFNPTrustedStorageActivationOperationCompleted;
        
        private System.Threading.SendOrPostCallback transferHostOperationCompleted;
        
        private int m_request_timeout;
        
        public event GetFulfillmentCountCompletedEventHandler getFulfillmentCountCompleted;
        
        protected void OnGetFulfillmentCountCompleted(object sender, GetFulfillmentCountCompletedEventArgs e) {
            GetFulfillmentCountCompletedEventHandler handler = this.getFulfillmentCountCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public event GetFulfillmentsQueryCompletedEventHandler getFulfillmentsQueryCompleted;
        
        protected void OnGetFulfillmentsQueryCompleted(object sender, GetFulfillmentsQueryCompletedEventArgs e) {
            GetFulfillmentsQueryCompletedEventHandler handler = this.getFulfillmentsQueryCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public event GetFulfillmentPropertiesQueryCompletedEventHandler getFulfillmentPropertiesQueryCompleted;
        
        protected void OnGetFulfillmentPropertiesQueryCompleted(object sender, GetFulfillmentPropertiesCompletedEventArgs e) {
            GetFulfillmentPropertiesQueryCompletedEventHandler handler = this.getFulfillmentPropertiesQueryCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public event RehostLicenseCompletedEventHandler rehostLicenseCompleted;
        
        protected void OnRehostLicenseCompleted(object sender, RehostFulfillmentCompletedEventArgs e) {
            RehostLicenseCompletedEventHandler handler = this.rehostLicenseCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public event ReturnLicenseCompletedEventHandler returnLicenseCompleted;
        
        protected void OnReturnLicenseCompleted(object sender, ReturnFulfillmentCompletedEventArgs e) {
            ReturnLicenseCompletedEventHandler handler = this.returnLicenseCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public event RepairLicenseCompletedEventHandler repairLicenseCompleted;
        
        protected void OnRepairLicenseCompleted(object sender, RepairFulfillmentCompletedEventArgs e) {
            RepairLicenseCompletedEventHandler handler = this.repairLicenseCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public event GetFulfillmentAttributesFromModelCompletedEventHandler getFulfillmentAttributesFromModelCompleted;
        
        protected void OnGetFulfillmentAttributesFromModelCompleted(object sender, GetFulfillmentAttributesCompletedEventArgs e) {
            GetFulfillmentAttributesFromModelCompletedEventHandler handler = this.getFulfillmentAttributesFromModelCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public event GetHostAttributesFromLicenseTechnologyCompletedEventHandler getHostAttributesFromLicenseTechnologyCompleted;
        
        protected void OnGetHostAttributesFromLicenseTechnologyCompleted(object sender, GetHostAttributesCompletedEventArgs e) {
            GetHostAttributesFromLicenseTechnologyCompletedEventHandler handler = this.getHostAttributesFromLicenseTechnologyCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public event VerifyCreateLicenseCompletedEventHandler verifyCreateLicenseCompleted;
        
        protected void OnVerifyCreateLicenseCompleted(object sender, CreateFulfillmentCompletedEventArgs e) {
            VerifyCreateLicenseCompletedEventHandler handler = this.verifyCreateLicenseCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public event CreateLicenseCompletedEventHandler createLicenseCompleted;
        
        protected void OnCreateLicenseCompleted(object sender, CreateFulfillmentAsyncCompletedEventArgs e) {
            CreateLicenseCompletedEventHandler handler = this.createLicenseCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public event ActivateShortCodeCompletedEventHandler activateShortCodeCompleted;
        
        protected void OnActivateShortCodeCompleted(object sender, ActivateShortCodeCompletedEventArgs e) {
            ActivateShortCodeCompletedEventHandler handler = this.activateShortCodeCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public event RepairShortCodeCompletedEventHandler repairShortCodeCompleted;
        
        protected void OnRepairShortCodeCompleted(object sender, RepairShortCodeCompletedEventArgs e) {
            RepairShortCodeCompletedEventHandler handler = this.repairShortCodeCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public event ReturnShortCodeCompletedEventHandler returnShortCodeCompleted;
        
        protected void OnReturnShortCodeCompleted(object sender, ReturnShortCodeCompletedEventArgs e) {
            ReturnShortCodeCompletedEventHandler handler = this.returnShortCodeCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public event EmailLicenseCompletedEventHandler emailLicenseCompleted;
        
        protected void OnEmailLicenseCompleted(object sender, EmailLicenseCompletedEventArgs e) {
            EmailLicenseCompletedEventHandler handler = this.emailLicenseCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public event ConsolidateFulfillmentsCompletedEventHandler consolidateFulfillmentsCompleted;
        
        protected void OnConsolidateFulfillmentsCompleted(object sender, ConsolidateFulfillmentsCompletedEventArgs e) {
            ConsolidateFulfillmentsCompletedEventHandler handler = this.consolidateFulfillmentsCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public event GetConsolidatedFulfillmentCountCompletedEventHandler getConsolidatedFulfillmentCountCompleted;
        
        protected void OnGetConsolidatedFulfillmentCountCompleted(object sender, GetConsolidatedFulfillmentCountCompletedEventArgs e) {
            GetConsolidatedFulfillmentCountCompletedEventHandler handler = this.getConsolidatedFulfillmentCountCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public event GetConsolidatedFulfillmentsQueryCompletedEventHandler getConsolidatedFulfillmentsQueryCompleted;
        
        protected void OnGetConsolidatedFulfillmentsQueryCompleted(object sender, GetConsolidatedFulfillmentsQueryCompletedEventArgs e) {
            GetConsolidatedFulfillmentsQueryCompletedEventHandler handler = this.getConsolidatedFulfillmentsQueryCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public event GetFulfillmentAttributesForBatchActivationCompletedEventHandler getFulfillmentAttributesForBatchActivationCompleted;
        
        protected void OnGetFulfillmentAttributesForBatchActivationCompleted(object sender, GetFmtAttributesForBatchActivationCompletedEventArgs e) {
            GetFulfillmentAttributesForBatchActivationCompletedEventHandler handler = this.getFulfillmentAttributesForBatchActivationCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public event CreateLicensesAsBatchCompletedEventHandler createLicensesAsBatchCompleted;
        
        protected void OnCreateLicensesAsBatchCompleted(object sender, CreateLicensesAsBatchCompletedEventArgs e) {
            CreateLicensesAsBatchCompletedEventHandler handler = this.createLicensesAsBatchCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public event CreateLicensesAsBatchAndConsolidateCompletedEventHandler createLicensesAsBatchAndConsolidateCompleted;
        
        protected void OnCreateLicensesAsBatchAndConsolidateCompleted(object sender, ConsolidateFulfillmentsAsyncCompletedEventArgs e) {
            CreateLicensesAsBatchAndConsolidateCompletedEventHandler handler = this.createLicensesAsBatchAndConsolidateCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public event EmailConsolidatedLicensesCompletedEventHandler emailConsolidatedLicensesCompleted;
        
        protected void OnEmailConsolidatedLicensesCompleted(object sender, EmailConsolidatedLicensesCompletedEventArgs e) {
            EmailConsolidatedLicensesCompletedEventHandler handler = this.emailConsolidatedLicensesCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public event ManualActivationCompletedEventHandler manualActivationCompleted;
        
        protected void OnManualActivationCompleted(object sender, TrustedCompletedEventArgs e) {
            ManualActivationCompletedEventHandler handler = this.manualActivationCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public event ManualRepairCompletedEventHandler manualRepairCompleted;
        
        protected void OnManualRepairCompleted(object sender, TrustedCheckCompletedEventArgs e) {
            ManualRepairCompletedEventHandler handler = this.manualRepairCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public event ManualReturnCompletedEventHandler manualReturnCompleted;
        
        protected void OnManualReturnCompleted(object sender, TrustedStatusCompletedEventArgs e) {
            ManualReturnCompletedEventHandler handler = this.manualReturnCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public event GetFulfillmentHistoryCompletedEventHandler getFulfillmentHistoryCompleted;
        
        protected void OnGetFulfillmentHistoryCompleted(object sender, GetFulfillmentHistoryCompletedEventArgs e) {
            GetFulfillmentHistoryCompletedEventHandler handler = this.getFulfillmentHistoryCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public event CreateChildLineItemFulfillmentCompletedEventHandler createChildLineItemFulfillmentCompleted;
        
        protected void OnCreateChildLineItemFulfillmentCompleted(object sender, CreateChildLineItemFulfillmentCompletedEventArgs e) {
            CreateChildLineItemFulfillmentCompletedEventHandler handler = this.createChildLineItemFulfillmentCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public event UpgradeFulfillmentCompletedEventHandler upgradeFulfillmentCompleted;
        
        protected void OnUpgradeFulfillmentCompleted(object sender, UpgradeFulfillmentCompletedEventArgs e) {
            UpgradeFulfillmentCompletedEventHandler handler = this.upgradeFulfillmentCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public event UpsellFulfillmentCompletedEventHandler upsellFulfillmentCompleted;
        
        protected void OnUpsellFulfillmentCompleted(object sender, UpsellFulfillmentCompletedEventArgs e) {
            UpsellFulfillmentCompletedEventHandler handler = this.upsellFulfillmentCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public event RenewFulfillmentCompletedEventHandler renewFulfillmentCompleted;
        
        protected void OnRenewFulfillmentCompleted(object sender, RenewFulfillmentCompletedEventArgs e) {
            RenewFulfillmentCompletedEventHandler handler = this.renewFulfillmentCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public event SetLicenseCompletedEventHandler setLicenseCompleted;
        
        protected void OnSetLicenseCompleted(object sender, SetLicenseCompletedEventArgs e) {
            SetLicenseCompletedEventHandler handler = this.setLicenseCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public event DeleteOnholdFulfillmentsCompletedEventHandler deleteOnholdFulfillmentsCompleted;
        
        protected void OnDeleteOnholdFulfillmentsCompleted(object sender, DeleteOnholdFulfillmentsCompletedEventArgs e) {
            DeleteOnholdFulfillmentsCompletedEventHandler handler = this.deleteOnholdFulfillmentsCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public event OfflineFNPTrustedStorageActivationCompletedEventHandler offlineFNPTrustedStorageActivationCompleted;
        
        protected void OnOfflineFNPTrustedStorageActivationCompleted(object sender, OfflineFNPTrustedStorageActivationCompletedEventArgs e) {
            OfflineFNPTrustedStorageActivationCompletedEventHandler handler = this.offlineFNPTrustedStorageActivationCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public event TransferHostCompletedEventHandler transferHostCompleted;
        
        protected void OnTransferHostCompleted(object sender, TransferHostCompletedEventArgs e) {
            TransferHostCompletedEventHandler handler = this.transferHostCompleted;
            if ((handler != null)) {
                handler(sender, e);
            }
        }
        
        public LicenseService(string url, int rto) {
            bool bSuccess = false;
            try{
                this.Url = url;
                RequestTimeout = rto;
                bSuccess = true;
            }
            finally{
                if (!bSuccess)
                    this.Dispose(true);
            }
        }

        protected override System.Net.WebRequest GetWebRequest(Uri uri) {
            System.Net.HttpWebRequest webRequest = null;
            webRequest = ((System.Net.HttpWebRequest)(base.GetWebRequest(uri)));
            if ((webRequest != null)) {
                System.Net.NetworkCredential NC = null;
                byte[] authBytes;
                System.Text.UTF8Encoding uu = null;

                authBytes = null;
                if (((this.PreAuthenticate == true) 
                            && (Credentials != null))) {
                    NC = Credentials.GetCredential(uri, "Basic");
                    if ((NC != null)) {
                        uu = new System.Text.UTF8Encoding();
                        if ((uu != null)) {
                            authBytes = uu.GetBytes(NC.UserName + ":" + NC.Password);
                            if ((authBytes != null)) {
                                webRequest.Headers["Authorization"] = ("Basic " 
                                            + Convert.ToBase64String(authBytes));
                            }
                        }
                    }
                }

                webRequest.Timeout = m_request_timeout;
                if ((webRequest.ServicePoint != null)) {
                    webRequest.ServicePoint.Expect100Continue = false;
                }
            }

            return webRequest;
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public int RequestTimeout
        {
            get
            {
                return m_request_timeout;
            }
            set
            {
                if ((value > 1000)) {
                    m_request_timeout = value;
                }
                else {
                    m_request_timeout = 1000;
                }
            }
        }

        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("getFulfillmentCountResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public getFulfillmentCountResponseType getFulfillmentCount([System.Xml.Serialization.XmlElementAttribute(Namespace="urn:com.macrovision:flexnet/operations")] getFulfillmentCountRequestType getFulfillmentCountRequest) {
            object[] results = this.Invoke("getFulfillmentCount", new object[] {
                        getFulfillmentCountRequest});
            return ((getFulfillmentCountResponseType)(results[0]));
        }
        
        public System.IAsyncResult BegingetFulfillmentCount(getFulfillmentCountRequestType getFulfillmentCountRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("getFulfillmentCount", new object[] {
                        getFulfillmentCountRequest}, callback, asyncState);
        }
        
        public getFulfillmentCountResponseType EndgetFulfillmentCount(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((getFulfillmentCountResponseType)(results[0]));
        }
        
        public void getFulfillmentCountAsync(getFulfillmentCountRequestType getFulfillmentCountRequest, object userState) {
            if ((this.getFulfillmentCountOperationCompleted == null)) {
                this.getFulfillmentCountOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetFulfillmentCountOperationCompleted);
            }
            this.InvokeAsync("getFulfillmentCount", new object[] {
                        getFulfillmentCountRequest}, this.getFulfillmentCountOperationCompleted, userState);
        }
        
        public void getFulfillmentCountAsync(getFulfillmentCountRequestType getFulfillmentCountRequest) {
            this.getFulfillmentCountAsync(getFulfillmentCountRequest, null);
        }
        
        private void OngetFulfillmentCountOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnGetFulfillmentCountCompleted(this, new GetFulfillmentCountCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("getFulfillmentsQueryResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public getFulfillmentsQueryResponseType getFulfillmentsQuery([System.Xml.Serialization.XmlElementAttribute(Namespace="urn:com.macrovision:flexnet/operations")] getFulfillmentsQueryRequestType getFulfillmentsQueryRequest) {
            object[] results = this.Invoke("getFulfillmentsQuery", new object[] {
                        getFulfillmentsQueryRequest});
            return ((getFulfillmentsQueryResponseType)(results[0]));
        }
        
        public System.IAsyncResult BegingetFulfillmentsQuery(getFulfillmentsQueryRequestType getFulfillmentsQueryRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("getFulfillmentsQuery", new object[] {
                        getFulfillmentsQueryRequest}, callback, asyncState);
        }
        
        public getFulfillmentsQueryResponseType EndgetFulfillmentsQuery(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((getFulfillmentsQueryResponseType)(results[0]));
        }
        
        public void getFulfillmentsQueryAsync(getFulfillmentsQueryRequestType getFulfillmentsQueryRequest, object userState) {
            if ((this.getFulfillmentsQueryOperationCompleted == null)) {
                this.getFulfillmentsQueryOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetFulfillmentsQueryOperationCompleted);
            }
            this.InvokeAsync("getFulfillmentsQuery", new object[] {
                        getFulfillmentsQueryRequest}, this.getFulfillmentsQueryOperationCompleted, userState);
        }
        
        public void getFulfillmentsQueryAsync(getFulfillmentsQueryRequestType getFulfillmentsQueryRequest) {
            this.getFulfillmentsQueryAsync(getFulfillmentsQueryRequest, null);
        }
        
        private void OngetFulfillmentsQueryOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnGetFulfillmentsQueryCompleted(this, new GetFulfillmentsQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("getFulfillmentPropertiesResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public getFulfillmentPropertiesResponseType getFulfillmentPropertiesQuery([System.Xml.Serialization.XmlElementAttribute(Namespace="urn:com.macrovision:flexnet/operations")] getFulfillmentPropertiesRequestType getFulfillmentPropertiesRequest) {
            object[] results = this.Invoke("getFulfillmentPropertiesQuery", new object[] {
                        getFulfillmentPropertiesRequest});
            return ((getFulfillmentPropertiesResponseType)(results[0]));
        }
        
        public System.IAsyncResult BegingetFulfillmentPropertiesQuery(getFulfillmentPropertiesRequestType getFulfillmentPropertiesRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("getFulfillmentPropertiesQuery", new object[] {
                        getFulfillmentPropertiesRequest}, callback, asyncState);
        }
        
        public getFulfillmentPropertiesResponseType EndgetFulfillmentPropertiesQuery(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((getFulfillmentPropertiesResponseType)(results[0]));
        }
        
        public void getFulfillmentPropertiesQueryAsync(getFulfillmentPropertiesRequestType getFulfillmentPropertiesRequest, object userState) {
            if ((this.getFulfillmentPropertiesQueryOperationCompleted == null)) {
                this.getFulfillmentPropertiesQueryOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetFulfillmentPropertiesQueryOperationCompleted);
            }
            this.InvokeAsync("getFulfillmentPropertiesQuery", new object[] {
                        getFulfillmentPropertiesRequest}, this.getFulfillmentPropertiesQueryOperationCompleted, userState);
        }
        
        public void getFulfillmentPropertiesQueryAsync(getFulfillmentPropertiesRequestType getFulfillmentPropertiesRequest) {
            this.getFulfillmentPropertiesQueryAsync(getFulfillmentPropertiesRequest, null);
        }
        
        private void OngetFulfillmentPropertiesQueryOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnGetFulfillmentPropertiesQueryCompleted(this, new GetFulfillmentPropertiesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("rehostLicenseResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public rehostFulfillmentResponseType rehostLicense([System.Xml.Serialization.XmlArrayAttribute(Namespace="urn:com.macrovision:flexnet/operations")] [System.Xml.Serialization.XmlArrayItemAttribute("fulfillment", IsNullable=false)] rehostFulfillmentDataType[] rehostLicenseRequest) {
            object[] results = this.Invoke("rehostLicense", new object[] {
                        rehostLicenseRequest});
            return ((rehostFulfillmentResponseType)(results[0]));
        }
        
        public System.IAsyncResult BeginrehostLicense(rehostFulfillmentDataType[] rehostLicenseRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("rehostLicense", new object[] {
                        rehostLicenseRequest}, callback, asyncState);
        }
        
        public rehostFulfillmentResponseType EndrehostLicense(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((rehostFulfillmentResponseType)(results[0]));
        }
        
        public void rehostLicenseAsync(rehostFulfillmentDataType[] rehostLicenseRequest, object userState) {
            if ((this.rehostLicenseOperationCompleted == null)) {
                this.rehostLicenseOperationCompleted = new System.Threading.SendOrPostCallback(this.OnrehostLicenseOperationCompleted);
            }
            this.InvokeAsync("rehostLicense", new object[] {
                        rehostLicenseRequest}, this.rehostLicenseOperationCompleted, userState);
        }
        
        public void rehostLicenseAsync(rehostFulfillmentDataType[] rehostLicenseRequest) {
            this.rehostLicenseAsync(rehostLicenseRequest, null);
        }
        
        private void OnrehostLicenseOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnRehostLicenseCompleted(this, new RehostFulfillmentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("returnLicenseResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public returnFulfillmentResponseType returnLicense([System.Xml.Serialization.XmlArrayAttribute(Namespace="urn:com.macrovision:flexnet/operations")] [System.Xml.Serialization.XmlArrayItemAttribute("fulfillment", IsNullable=false)] returnFulfillmentDataType[] returnLicenseRequest) {
            object[] results = this.Invoke("returnLicense", new object[] {
                        returnLicenseRequest});
            return ((returnFulfillmentResponseType)(results[0]));
        }
        
        public System.IAsyncResult BeginreturnLicense(returnFulfillmentDataType[] returnLicenseRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("returnLicense", new object[] {
                        returnLicenseRequest}, callback, asyncState);
        }
        
        public returnFulfillmentResponseType EndreturnLicense(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((returnFulfillmentResponseType)(results[0]));
        }
        
        public void returnLicenseAsync(returnFulfillmentDataType[] returnLicenseRequest, object userState) {
            if ((this.returnLicenseOperationCompleted == null)) {
                this.returnLicenseOperationCompleted = new System.Threading.SendOrPostCallback(this.OnreturnLicenseOperationCompleted);
            }
            this.InvokeAsync("returnLicense", new object[] {
                        returnLicenseRequest}, this.returnLicenseOperationCompleted, userState);
        }
        
        public void returnLicenseAsync(returnFulfillmentDataType[] returnLicenseRequest) {
            this.returnLicenseAsync(returnLicenseRequest, null);
        }
        
        private void OnreturnLicenseOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnReturnLicenseCompleted(this, new ReturnFulfillmentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("repairLicenseResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public repairFulfillmentResponseType repairLicense([System.Xml.Serialization.XmlArrayAttribute(Namespace="urn:com.macrovision:flexnet/operations")] [System.Xml.Serialization.XmlArrayItemAttribute("fulfillment", IsNullable=false)] repairFulfillmentDataType[] repairLicenseRequest) {
            object[] results = this.Invoke("repairLicense", new object[] {
                        repairLicenseRequest});
            return ((repairFulfillmentResponseType)(results[0]));
        }
        
        public System.IAsyncResult BeginrepairLicense(repairFulfillmentDataType[] repairLicenseRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("repairLicense", new object[] {
                        repairLicenseRequest}, callback, asyncState);
        }
        
        public repairFulfillmentResponseType EndrepairLicense(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((repairFulfillmentResponseType)(results[0]));
        }
        
        public void repairLicenseAsync(repairFulfillmentDataType[] repairLicenseRequest, object userState) {
            if ((this.repairLicenseOperationCompleted == null)) {
                this.repairLicenseOperationCompleted = new System.Threading.SendOrPostCallback(this.OnrepairLicenseOperationCompleted);
            }
            this.InvokeAsync("repairLicense", new object[] {
                        repairLicenseRequest}, this.repairLicenseOperationCompleted, userState);
        }
        
        public void repairLicenseAsync(repairFulfillmentDataType[] repairLicenseRequest) {
            this.repairLicenseAsync(repairLicenseRequest, null);
        }
        
        private void OnrepairLicenseOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnRepairLicenseCompleted(this, new RepairFulfillmentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("getFulfillmentAttributesResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public getFulfillmentAttributesResponseType getFulfillmentAttributesFromModel([System.Xml.Serialization.XmlElementAttribute(Namespace="urn:com.macrovision:flexnet/operations")] getFulfillmentAttributesRequestType getFulfillmentAttributesRequest) {
            object[] results = this.Invoke("getFulfillmentAttributesFromModel", new object[] {
                        getFulfillmentAttributesRequest});
            return ((getFulfillmentAttributesResponseType)(results[0]));
        }
        
        public System.IAsyncResult BegingetFulfillmentAttributesFromModel(getFulfillmentAttributesRequestType getFulfillmentAttributesRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("getFulfillmentAttributesFromModel", new object[] {
                        getFulfillmentAttributesRequest}, callback, asyncState);
        }
        
        public getFulfillmentAttributesResponseType EndgetFulfillmentAttributesFromModel(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((getFulfillmentAttributesResponseType)(results[0]));
        }
        
        public void getFulfillmentAttributesFromModelAsync(getFulfillmentAttributesRequestType getFulfillmentAttributesRequest, object userState) {
            if ((this.getFulfillmentAttributesFromModelOperationCompleted == null)) {
                this.getFulfillmentAttributesFromModelOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetFulfillmentAttributesFromModelOperationCompleted);
            }
            this.InvokeAsync("getFulfillmentAttributesFromModel", new object[] {
                        getFulfillmentAttributesRequest}, this.getFulfillmentAttributesFromModelOperationCompleted, userState);
        }
        
        public void getFulfillmentAttributesFromModelAsync(getFulfillmentAttributesRequestType getFulfillmentAttributesRequest) {
            this.getFulfillmentAttributesFromModelAsync(getFulfillmentAttributesRequest, null);
        }
        
        private void OngetFulfillmentAttributesFromModelOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnGetFulfillmentAttributesFromModelCompleted(this, new GetFulfillmentAttributesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("getHostAttributesResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public getHostAttributesResponseType getHostAttributesFromLicenseTechnology([System.Xml.Serialization.XmlElementAttribute(Namespace="urn:com.macrovision:flexnet/operations")] getHostAttributesRequestType getHostAttributesRequest) {
            object[] results = this.Invoke("getHostAttributesFromLicenseTechnology", new object[] {
                        getHostAttributesRequest});
            return ((getHostAttributesResponseType)(results[0]));
        }
        
        public System.IAsyncResult BegingetHostAttributesFromLicenseTechnology(getHostAttributesRequestType getHostAttributesRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("getHostAttributesFromLicenseTechnology", new object[] {
                        getHostAttributesRequest}, callback, asyncState);
        }
        
        public getHostAttributesResponseType EndgetHostAttributesFromLicenseTechnology(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((getHostAttributesResponseType)(results[0]));
        }
        
        public void getHostAttributesFromLicenseTechnologyAsync(getHostAttributesRequestType getHostAttributesRequest, object userState) {
            if ((this.getHostAttributesFromLicenseTechnologyOperationCompleted == null)) {
                this.getHostAttributesFromLicenseTechnologyOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetHostAttributesFromLicenseTechnologyOperationCompleted);
            }
            this.InvokeAsync("getHostAttributesFromLicenseTechnology", new object[] {
                        getHostAttributesRequest}, this.getHostAttributesFromLicenseTechnologyOperationCompleted, userState);
        }
        
        public void getHostAttributesFromLicenseTechnologyAsync(getHostAttributesRequestType getHostAttributesRequest) {
            this.getHostAttributesFromLicenseTechnologyAsync(getHostAttributesRequest, null);
        }
        
        private void OngetHostAttributesFromLicenseTechnologyOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnGetHostAttributesFromLicenseTechnologyCompleted(this, new GetHostAttributesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("verifyCreateLicenseResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public createFulfillmentResponseType verifyCreateLicense([System.Xml.Serialization.XmlArrayAttribute(Namespace="urn:com.macrovision:flexnet/operations")] [System.Xml.Serialization.XmlArrayItemAttribute("fulfillment", IsNullable=false)] createFulfillmentDataType[] verifyCreateLicenseRequest) {
            object[] results = this.Invoke("verifyCreateLicense", new object[] {
                        verifyCreateLicenseRequest});
            return ((createFulfillmentResponseType)(results[0]));
        }
        
        public System.IAsyncResult BeginverifyCreateLicense(createFulfillmentDataType[] verifyCreateLicenseRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("verifyCreateLicense", new object[] {
                        verifyCreateLicenseRequest}, callback, asyncState);
        }
        
        public createFulfillmentResponseType EndverifyCreateLicense(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((createFulfillmentResponseType)(results[0]));
        }
        
        public void verifyCreateLicenseAsync(createFulfillmentDataType[] verifyCreateLicenseRequest, object userState) {
            if ((this.verifyCreateLicenseOperationCompleted == null)) {
                this.verifyCreateLicenseOperationCompleted = new System.Threading.SendOrPostCallback(this.OnverifyCreateLicenseOperationCompleted);
            }
            this.InvokeAsync("verifyCreateLicense", new object[] {
                        verifyCreateLicenseRequest}, this.verifyCreateLicenseOperationCompleted, userState);
        }
        
        public void verifyCreateLicenseAsync(createFulfillmentDataType[] verifyCreateLicenseRequest) {
            this.verifyCreateLicenseAsync(verifyCreateLicenseRequest, null);
        }
        
        private void OnverifyCreateLicenseOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnVerifyCreateLicenseCompleted(this, new CreateFulfillmentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("createLicenseResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public createFulfillmentResponseType createLicense([System.Xml.Serialization.XmlArrayAttribute(Namespace="urn:com.macrovision:flexnet/operations")] [System.Xml.Serialization.XmlArrayItemAttribute("fulfillment", IsNullable=false)] createFulfillmentDataType[] createLicenseRequest) {
            object[] results = this.Invoke("createLicense", new object[] {
                        createLicenseRequest});
            return ((createFulfillmentResponseType)(results[0]));
        }
        
        public System.IAsyncResult BegincreateLicense(createFulfillmentDataType[] createLicenseRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("createLicense", new object[] {
                        createLicenseRequest}, callback, asyncState);
        }
        
        public createFulfillmentResponseType EndcreateLicense(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((createFulfillmentResponseType)(results[0]));
        }
        
        public void createLicenseAsync(createFulfillmentDataType[] createLicenseRequest, object userState) {
            if ((this.createLicenseOperationCompleted == null)) {
                this.createLicenseOperationCompleted = new System.Threading.SendOrPostCallback(this.OncreateLicenseOperationCompleted);
            }
            this.InvokeAsync("createLicense", new object[] {
                        createLicenseRequest}, this.createLicenseOperationCompleted, userState);
        }
        
        public void createLicenseAsync(createFulfillmentDataType[] createLicenseRequest) {
            this.createLicenseAsync(createLicenseRequest, null);
        }
        
        private void OncreateLicenseOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnCreateLicenseCompleted(this, new CreateFulfillmentAsyncCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("activateShortCodeResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public activateShortCodeResponseType activateShortCode([System.Xml.Serialization.XmlElementAttribute(Namespace="urn:com.macrovision:flexnet/operations")] activateShortCodeRequestType activateShortCodeRequest) {
            object[] results = this.Invoke("activateShortCode", new object[] {
                        activateShortCodeRequest});
            return ((activateShortCodeResponseType)(results[0]));
        }
        
        public System.IAsyncResult BeginactivateShortCode(activateShortCodeRequestType activateShortCodeRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("activateShortCode", new object[] {
                        activateShortCodeRequest}, callback, asyncState);
        }
        
        public activateShortCodeResponseType EndactivateShortCode(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((activateShortCodeResponseType)(results[0]));
        }
        
        public void activateShortCodeAsync(activateShortCodeRequestType activateShortCodeRequest, object userState) {
            if ((this.activateShortCodeOperationCompleted == null)) {
                this.activateShortCodeOperationCompleted = new System.Threading.SendOrPostCallback(this.OnactivateShortCodeOperationCompleted);
            }
            this.InvokeAsync("activateShortCode", new object[] {
                        activateShortCodeRequest}, this.activateShortCodeOperationCompleted, userState);
        }
        
        public void activateShortCodeAsync(activateShortCodeRequestType activateShortCodeRequest) {
            this.activateShortCodeAsync(activateShortCodeRequest, null);
        }
        
        private void OnactivateShortCodeOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnActivateShortCodeCompleted(this, new ActivateShortCodeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("repairShortCodeResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public repairShortCodeResponseType repairShortCode([System.Xml.Serialization.XmlElementAttribute(Namespace="urn:com.macrovision:flexnet/operations")] repairShortCodeRequestType repairShortCodeRequest) {
            object[] results = this.Invoke("repairShortCode", new object[] {
                        repairShortCodeRequest});
            return ((repairShortCodeResponseType)(results[0]));
        }
        
        public System.IAsyncResult BeginrepairShortCode(repairShortCodeRequestType repairShortCodeRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("repairShortCode", new object[] {
                        repairShortCodeRequest}, callback, asyncState);
        }
        
        public repairShortCodeResponseType EndrepairShortCode(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((repairShortCodeResponseType)(results[0]));
        }
        
        public void repairShortCodeAsync(repairShortCodeRequestType repairShortCodeRequest, object userState) {
            if ((this.repairShortCodeOperationCompleted == null)) {
                this.repairShortCodeOperationCompleted = new System.Threading.SendOrPostCallback(this.OnrepairShortCodeOperationCompleted);
            }
            this.InvokeAsync("repairShortCode", new object[] {
                        repairShortCodeRequest}, this.repairShortCodeOperationCompleted, userState);
        }
        
        public void repairShortCodeAsync(repairShortCodeRequestType repairShortCodeRequest) {
            this.repairShortCodeAsync(repairShortCodeRequest, null);
        }
        
        private void OnrepairShortCodeOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnRepairShortCodeCompleted(this, new RepairShortCodeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("returnShortCodeResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public returnShortCodeResponseType returnShortCode([System.Xml.Serialization.XmlElementAttribute(Namespace="urn:com.macrovision:flexnet/operations")] returnShortCodeRequestType returnShortCodeRequest) {
            object[] results = this.Invoke("returnShortCode", new object[] {
                        returnShortCodeRequest});
            return ((returnShortCodeResponseType)(results[0]));
        }
        
        public System.IAsyncResult BeginreturnShortCode(returnShortCodeRequestType returnShortCodeRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("returnShortCode", new object[] {
                        returnShortCodeRequest}, callback, asyncState);
        }
        
        public returnShortCodeResponseType EndreturnShortCode(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((returnShortCodeResponseType)(results[0]));
        }
        
        public void returnShortCodeAsync(returnShortCodeRequestType returnShortCodeRequest, object userState) {
            if ((this.returnShortCodeOperationCompleted == null)) {
                this.returnShortCodeOperationCompleted = new System.Threading.SendOrPostCallback(this.OnreturnShortCodeOperationCompleted);
            }
            this.InvokeAsync("returnShortCode", new object[] {
                        returnShortCodeRequest}, this.returnShortCodeOperationCompleted, userState);
        }
        
        public void returnShortCodeAsync(returnShortCodeRequestType returnShortCodeRequest) {
            this.returnShortCodeAsync(returnShortCodeRequest, null);
        }
        
        private void OnreturnShortCodeOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnReturnShortCodeCompleted(this, new ReturnShortCodeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("emailLicenseResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public emailLicenseResponseType emailLicense([System.Xml.Serialization.XmlElementAttribute(Namespace="urn:com.macrovision:flexnet/operations")] emailLicenseRequestType emailLicenseRequest) {
            object[] results = this.Invoke("emailLicense", new object[] {
                        emailLicenseRequest});
            return ((emailLicenseResponseType)(results[0]));
        }
        
        public System.IAsyncResult BeginemailLicense(emailLicenseRequestType emailLicenseRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("emailLicense", new object[] {
                        emailLicenseRequest}, callback, asyncState);
        }
        
        public emailLicenseResponseType EndemailLicense(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((emailLicenseResponseType)(results[0]));
        }
        
        public void emailLicenseAsync(emailLicenseRequestType emailLicenseRequest, object userState) {
            if ((this.emailLicenseOperationCompleted == null)) {
                this.emailLicenseOperationCompleted = new System.Threading.SendOrPostCallback(this.OnemailLicenseOperationCompleted);
            }
            this.InvokeAsync("emailLicense", new object[] {
                        emailLicenseRequest}, this.emailLicenseOperationCompleted, userState);
        }
        
        public void emailLicenseAsync(emailLicenseRequestType emailLicenseRequest) {
            this.emailLicenseAsync(emailLicenseRequest, null);
        }
        
        private void OnemailLicenseOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnEmailLicenseCompleted(this, new EmailLicenseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("consolidateFulfillmentsResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public consolidateFulfillmentsResponseType consolidateFulfillments([System.Xml.Serialization.XmlElementAttribute(Namespace="urn:com.macrovision:flexnet/operations")] consolidateFulfillmentsRequestType consolidateFulfillmentsRequest) {
            object[] results = this.Invoke("consolidateFulfillments", new object[] {
                        consolidateFulfillmentsRequest});
            return ((consolidateFulfillmentsResponseType)(results[0]));
        }
        
        public System.IAsyncResult BeginconsolidateFulfillments(consolidateFulfillmentsRequestType consolidateFulfillmentsRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("consolidateFulfillments", new object[] {
                        consolidateFulfillmentsRequest}, callback, asyncState);
        }
        
        public consolidateFulfillmentsResponseType EndconsolidateFulfillments(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((consolidateFulfillmentsResponseType)(results[0]));
        }
        
        public void consolidateFulfillmentsAsync(consolidateFulfillmentsRequestType consolidateFulfillmentsRequest, object userState) {
            if ((this.consolidateFulfillmentsOperationCompleted == null)) {
                this.consolidateFulfillmentsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnconsolidateFulfillmentsOperationCompleted);
            }
            this.InvokeAsync("consolidateFulfillments", new object[] {
                        consolidateFulfillmentsRequest}, this.consolidateFulfillmentsOperationCompleted, userState);
        }
        
        public void consolidateFulfillmentsAsync(consolidateFulfillmentsRequestType consolidateFulfillmentsRequest) {
            this.consolidateFulfillmentsAsync(consolidateFulfillmentsRequest, null);
        }
        
        private void OnconsolidateFulfillmentsOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnConsolidateFulfillmentsCompleted(this, new ConsolidateFulfillmentsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("getConsolidatedFulfillmentCountResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public getConsolidatedFulfillmentCountResponseType getConsolidatedFulfillmentCount([System.Xml.Serialization.XmlElementAttribute(Namespace="urn:com.macrovision:flexnet/operations")] getConsolidatedFulfillmentCountRequestType getConsolidatedFulfillmentCountRequest) {
            object[] results = this.Invoke("getConsolidatedFulfillmentCount", new object[] {
                        getConsolidatedFulfillmentCountRequest});
            return ((getConsolidatedFulfillmentCountResponseType)(results[0]));
        }
        
        public System.IAsyncResult BegingetConsolidatedFulfillmentCount(getConsolidatedFulfillmentCountRequestType getConsolidatedFulfillmentCountRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("getConsolidatedFulfillmentCount", new object[] {
                        getConsolidatedFulfillmentCountRequest}, callback, asyncState);
        }
        
        public getConsolidatedFulfillmentCountResponseType EndgetConsolidatedFulfillmentCount(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((getConsolidatedFulfillmentCountResponseType)(results[0]));
        }
        
        public void getConsolidatedFulfillmentCountAsync(getConsolidatedFulfillmentCountRequestType getConsolidatedFulfillmentCountRequest, object userState) {
            if ((this.getConsolidatedFulfillmentCountOperationCompleted == null)) {
                this.getConsolidatedFulfillmentCountOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetConsolidatedFulfillmentCountOperationCompleted);
            }
            this.InvokeAsync("getConsolidatedFulfillmentCount", new object[] {
                        getConsolidatedFulfillmentCountRequest}, this.getConsolidatedFulfillmentCountOperationCompleted, userState);
        }
        
        public void getConsolidatedFulfillmentCountAsync(getConsolidatedFulfillmentCountRequestType getConsolidatedFulfillmentCountRequest) {
            this.getConsolidatedFulfillmentCountAsync(getConsolidatedFulfillmentCountRequest, null);
        }
        
        private void OngetConsolidatedFulfillmentCountOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnGetConsolidatedFulfillmentCountCompleted(this, new GetConsolidatedFulfillmentCountCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("getConsolidatedFulfillmentsQueryResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public getConsolidatedFulfillmentsQueryResponseType getConsolidatedFulfillmentsQuery([System.Xml.Serialization.XmlElementAttribute(Namespace="urn:com.macrovision:flexnet/operations")] getConsolidatedFulfillmentsQueryRequestType getConsolidatedFulfillmentsQueryRequest) {
            object[] results = this.Invoke("getConsolidatedFulfillmentsQuery", new object[] {
                        getConsolidatedFulfillmentsQueryRequest});
            return ((getConsolidatedFulfillmentsQueryResponseType)(results[0]));
        }
        
        public System.IAsyncResult BegingetConsolidatedFulfillmentsQuery(getConsolidatedFulfillmentsQueryRequestType getConsolidatedFulfillmentsQueryRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("getConsolidatedFulfillmentsQuery", new object[] {
                        getConsolidatedFulfillmentsQueryRequest}, callback, asyncState);
        }
        
        public getConsolidatedFulfillmentsQueryResponseType EndgetConsolidatedFulfillmentsQuery(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((getConsolidatedFulfillmentsQueryResponseType)(results[0]));
        }
        
        public void getConsolidatedFulfillmentsQueryAsync(getConsolidatedFulfillmentsQueryRequestType getConsolidatedFulfillmentsQueryRequest, object userState) {
            if ((this.getConsolidatedFulfillmentsQueryOperationCompleted == null)) {
                this.getConsolidatedFulfillmentsQueryOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetConsolidatedFulfillmentsQueryOperationCompleted);
            }
            this.InvokeAsync("getConsolidatedFulfillmentsQuery", new object[] {
                        getConsolidatedFulfillmentsQueryRequest}, this.getConsolidatedFulfillmentsQueryOperationCompleted, userState);
        }
        
        public void getConsolidatedFulfillmentsQueryAsync(getConsolidatedFulfillmentsQueryRequestType getConsolidatedFulfillmentsQueryRequest) {
            this.getConsolidatedFulfillmentsQueryAsync(getConsolidatedFulfillmentsQueryRequest, null);
        }
        
        private void OngetConsolidatedFulfillmentsQueryOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnGetConsolidatedFulfillmentsQueryCompleted(this, new GetConsolidatedFulfillmentsQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("getFmtAttributesForBatchActivationResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public getFmtAttributesForBatchActivationResponseType getFulfillmentAttributesForBatchActivation([System.Xml.Serialization.XmlElementAttribute(Namespace="urn:com.macrovision:flexnet/operations")] getFmtAttributesForBatchActivationRequestType getFmtAttributesForBatchActivationRequest) {
            object[] results = this.Invoke("getFulfillmentAttributesForBatchActivation", new object[] {
                        getFmtAttributesForBatchActivationRequest});
            return ((getFmtAttributesForBatchActivationResponseType)(results[0]));
        }
        
        public System.IAsyncResult BegingetFulfillmentAttributesForBatchActivation(getFmtAttributesForBatchActivationRequestType getFmtAttributesForBatchActivationRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("getFulfillmentAttributesForBatchActivation", new object[] {
                        getFmtAttributesForBatchActivationRequest}, callback, asyncState);
        }
        
        public getFmtAttributesForBatchActivationResponseType EndgetFulfillmentAttributesForBatchActivation(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((getFmtAttributesForBatchActivationResponseType)(results[0]));
        }
        
        public void getFulfillmentAttributesForBatchActivationAsync(getFmtAttributesForBatchActivationRequestType getFmtAttributesForBatchActivationRequest, object userState) {
            if ((this.getFulfillmentAttributesForBatchActivationOperationCompleted == null)) {
                this.getFulfillmentAttributesForBatchActivationOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetFulfillmentAttributesForBatchActivationOperationCompleted);
            }
            this.InvokeAsync("getFulfillmentAttributesForBatchActivation", new object[] {
                        getFmtAttributesForBatchActivationRequest}, this.getFulfillmentAttributesForBatchActivationOperationCompleted, userState);
        }
        
        public void getFulfillmentAttributesForBatchActivationAsync(getFmtAttributesForBatchActivationRequestType getFmtAttributesForBatchActivationRequest) {
            this.getFulfillmentAttributesForBatchActivationAsync(getFmtAttributesForBatchActivationRequest, null);
        }
        
        private void OngetFulfillmentAttributesForBatchActivationOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnGetFulfillmentAttributesForBatchActivationCompleted(this, new GetFmtAttributesForBatchActivationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("createLicensesAsBatchResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public createLicensesAsBatchResponseType createLicensesAsBatch([System.Xml.Serialization.XmlElementAttribute(Namespace="urn:com.macrovision:flexnet/operations")] createLicensesAsBatchRequestType createLicensesAsBatchRequest) {
            object[] results = this.Invoke("createLicensesAsBatch", new object[] {
                        createLicensesAsBatchRequest});
            return ((createLicensesAsBatchResponseType)(results[0]));
        }
        
        public System.IAsyncResult BegincreateLicensesAsBatch(createLicensesAsBatchRequestType createLicensesAsBatchRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("createLicensesAsBatch", new object[] {
                        createLicensesAsBatchRequest}, callback, asyncState);
        }
        
        public createLicensesAsBatchResponseType EndcreateLicensesAsBatch(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((createLicensesAsBatchResponseType)(results[0]));
        }
        
        public void createLicensesAsBatchAsync(createLicensesAsBatchRequestType createLicensesAsBatchRequest, object userState) {
            if ((this.createLicensesAsBatchOperationCompleted == null)) {
                this.createLicensesAsBatchOperationCompleted = new System.Threading.SendOrPostCallback(this.OncreateLicensesAsBatchOperationCompleted);
            }
            this.InvokeAsync("createLicensesAsBatch", new object[] {
                        createLicensesAsBatchRequest}, this.createLicensesAsBatchOperationCompleted, userState);
        }
        
        public void createLicensesAsBatchAsync(createLicensesAsBatchRequestType createLicensesAsBatchRequest) {
            this.createLicensesAsBatchAsync(createLicensesAsBatchRequest, null);
        }
        
        private void OncreateLicensesAsBatchOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnCreateLicensesAsBatchCompleted(this, new CreateLicensesAsBatchCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("createLicensesAsBatchAndConsolidateResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public consolidateFulfillmentsResponseType createLicensesAsBatchAndConsolidate([System.Xml.Serialization.XmlElementAttribute(Namespace="urn:com.macrovision:flexnet/operations")] createLicensesAsBatchRequestType createLicensesAsBatchAndConsolidateRequest) {
            object[] results = this.Invoke("createLicensesAsBatchAndConsolidate", new object[] {
                        createLicensesAsBatchAndConsolidateRequest});
            return ((consolidateFulfillmentsResponseType)(results[0]));
        }
        
        public System.IAsyncResult BegincreateLicensesAsBatchAndConsolidate(createLicensesAsBatchRequestType createLicensesAsBatchAndConsolidateRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("createLicensesAsBatchAndConsolidate", new object[] {
                        createLicensesAsBatchAndConsolidateRequest}, callback, asyncState);
        }
        
        public consolidateFulfillmentsResponseType EndcreateLicensesAsBatchAndConsolidate(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((consolidateFulfillmentsResponseType)(results[0]));
        }
        
        public void createLicensesAsBatchAndConsolidateAsync(createLicensesAsBatchRequestType createLicensesAsBatchAndConsolidateRequest, object userState) {
            if ((this.createLicensesAsBatchAndConsolidateOperationCompleted == null)) {
                this.createLicensesAsBatchAndConsolidateOperationCompleted = new System.Threading.SendOrPostCallback(this.OncreateLicensesAsBatchAndConsolidateOperationCompleted);
            }
            this.InvokeAsync("createLicensesAsBatchAndConsolidate", new object[] {
                        createLicensesAsBatchAndConsolidateRequest}, this.createLicensesAsBatchAndConsolidateOperationCompleted, userState);
        }
        
        public void createLicensesAsBatchAndConsolidateAsync(createLicensesAsBatchRequestType createLicensesAsBatchAndConsolidateRequest) {
            this.createLicensesAsBatchAndConsolidateAsync(createLicensesAsBatchAndConsolidateRequest, null);
        }
        
        private void OncreateLicensesAsBatchAndConsolidateOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnCreateLicensesAsBatchAndConsolidateCompleted(this, new ConsolidateFulfillmentsAsyncCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("emailConsolidatedLicensesResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public emailConsolidatedLicensesResponseType emailConsolidatedLicenses([System.Xml.Serialization.XmlElementAttribute(Namespace="urn:com.macrovision:flexnet/operations")] emailConsolidatedLicensesRequestType emailConsolidatedLicensesRequest) {
            object[] results = this.Invoke("emailConsolidatedLicenses", new object[] {
                        emailConsolidatedLicensesRequest});
            return ((emailConsolidatedLicensesResponseType)(results[0]));
        }
        
        public System.IAsyncResult BeginemailConsolidatedLicenses(emailConsolidatedLicensesRequestType emailConsolidatedLicensesRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("emailConsolidatedLicenses", new object[] {
                        emailConsolidatedLicensesRequest}, callback, asyncState);
        }
        
        public emailConsolidatedLicensesResponseType EndemailConsolidatedLicenses(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((emailConsolidatedLicensesResponseType)(results[0]));
        }
        
        public void emailConsolidatedLicensesAsync(emailConsolidatedLicensesRequestType emailConsolidatedLicensesRequest, object userState) {
            if ((this.emailConsolidatedLicensesOperationCompleted == null)) {
                this.emailConsolidatedLicensesOperationCompleted = new System.Threading.SendOrPostCallback(this.OnemailConsolidatedLicensesOperationCompleted);
            }
            this.InvokeAsync("emailConsolidatedLicenses", new object[] {
                        emailConsolidatedLicensesRequest}, this.emailConsolidatedLicensesOperationCompleted, userState);
        }
        
        public void emailConsolidatedLicensesAsync(emailConsolidatedLicensesRequestType emailConsolidatedLicensesRequest) {
            this.emailConsolidatedLicensesAsync(emailConsolidatedLicensesRequest, null);
        }
        
        private void OnemailConsolidatedLicensesOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnEmailConsolidatedLicensesCompleted(this, new EmailConsolidatedLicensesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("manualActivationResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public trustedResponseType manualActivation([System.Xml.Serialization.XmlElementAttribute(Namespace="urn:com.macrovision:flexnet/operations")] trustedRequestType manualActivationRequest) {
            object[] results = this.Invoke("manualActivation", new object[] {
                        manualActivationRequest});
            return ((trustedResponseType)(results[0]));
        }
        
        public System.IAsyncResult BeginmanualActivation(trustedRequestType manualActivationRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("manualActivation", new object[] {
                        manualActivationRequest}, callback, asyncState);
        }
        
        public trustedResponseType EndmanualActivation(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((trustedResponseType)(results[0]));
        }
        
        public void manualActivationAsync(trustedRequestType manualActivationRequest, object userState) {
            if ((this.manualActivationOperationCompleted == null)) {
                this.manualActivationOperationCompleted = new System.Threading.SendOrPostCallback(this.OnmanualActivationOperationCompleted);
            }
            this.InvokeAsync("manualActivation", new object[] {
                        manualActivationRequest}, this.manualActivationOperationCompleted, userState);
        }
        
        public void manualActivationAsync(trustedRequestType manualActivationRequest) {
            this.manualActivationAsync(manualActivationRequest, null);
        }
        
        private void OnmanualActivationOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnManualActivationCompleted(this, new TrustedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("manualRepairResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public trustedResponseType manualRepair([System.Xml.Serialization.XmlElementAttribute(Namespace="urn:com.macrovision:flexnet/operations")] trustedRequestType manualRepairRequest) {
            object[] results = this.Invoke("manualRepair", new object[] {
                        manualRepairRequest});
            return ((trustedResponseType)(results[0]));
        }
        
        public System.IAsyncResult BeginmanualRepair(trustedRequestType manualRepairRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("manualRepair", new object[] {
                        manualRepairRequest}, callback, asyncState);
        }
        
        public trustedResponseType EndmanualRepair(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((trustedResponseType)(results[0]));
        }
        
        public void manualRepairAsync(trustedRequestType manualRepairRequest, object userState) {
            if ((this.manualRepairOperationCompleted == null)) {
                this.manualRepairOperationCompleted = new System.Threading.SendOrPostCallback(this.OnmanualRepairOperationCompleted);
            }
            this.InvokeAsync("manualRepair", new object[] {
                        manualRepairRequest}, this.manualRepairOperationCompleted, userState);
        }
        
        public void manualRepairAsync(trustedRequestType manualRepairRequest) {
            this.manualRepairAsync(manualRepairRequest, null);
        }
        
        private void OnmanualRepairOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnManualRepairCompleted(this, new TrustedCheckCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("manualReturnResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public trustedResponseType manualReturn([System.Xml.Serialization.XmlElementAttribute(Namespace="urn:com.macrovision:flexnet/operations")] trustedRequestType manualReturnRequest) {
            object[] results = this.Invoke("manualReturn", new object[] {
                        manualReturnRequest});
            return ((trustedResponseType)(results[0]));
        }
        
        public System.IAsyncResult BeginmanualReturn(trustedRequestType manualReturnRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("manualReturn", new object[] {
                        manualReturnRequest}, callback, asyncState);
        }
        
        public trustedResponseType EndmanualReturn(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((trustedResponseType)(results[0]));
        }
        
        public void manualReturnAsync(trustedRequestType manualReturnRequest, object userState) {
            if ((this.manualReturnOperationCompleted == null)) {
                this.manualReturnOperationCompleted = new System.Threading.SendOrPostCallback(this.OnmanualReturnOperationCompleted);
            }
            this.InvokeAsync("manualReturn", new object[] {
                        manualReturnRequest}, this.manualReturnOperationCompleted, userState);
        }
        
        public void manualReturnAsync(trustedRequestType manualReturnRequest) {
            this.manualReturnAsync(manualReturnRequest, null);
        }
        
        private void OnmanualReturnOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnManualReturnCompleted(this, new TrustedStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("getFulfillmentHistoryResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public getFulfillmentHistoryResponseType getFulfillmentHistory([System.Xml.Serialization.XmlElementAttribute(Namespace="urn:com.macrovision:flexnet/operations")] getFulfillmentHistoryRequestType getFulfillmentHistoryRequest) {
            object[] results = this.Invoke("getFulfillmentHistory", new object[] {
                        getFulfillmentHistoryRequest});
            return ((getFulfillmentHistoryResponseType)(results[0]));
        }
        
        public System.IAsyncResult BegingetFulfillmentHistory(getFulfillmentHistoryRequestType getFulfillmentHistoryRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("getFulfillmentHistory", new object[] {
                        getFulfillmentHistoryRequest}, callback, asyncState);
        }
        
        public getFulfillmentHistoryResponseType EndgetFulfillmentHistory(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((getFulfillmentHistoryResponseType)(results[0]));
        }
        
        public void getFulfillmentHistoryAsync(getFulfillmentHistoryRequestType getFulfillmentHistoryRequest, object userState) {
            if ((this.getFulfillmentHistoryOperationCompleted == null)) {
                this.getFulfillmentHistoryOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetFulfillmentHistoryOperationCompleted);
            }
            this.InvokeAsync("getFulfillmentHistory", new object[] {
                        getFulfillmentHistoryRequest}, this.getFulfillmentHistoryOperationCompleted, userState);
        }
        
        public void getFulfillmentHistoryAsync(getFulfillmentHistoryRequestType getFulfillmentHistoryRequest) {
            this.getFulfillmentHistoryAsync(getFulfillmentHistoryRequest, null);
        }
        
        private void OngetFulfillmentHistoryOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnGetFulfillmentHistoryCompleted(this, new GetFulfillmentHistoryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("createChildLineItemFulfillmentResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public createChildLineItemFulfillmentResponseType createChildLineItemFulfillment([System.Xml.Serialization.XmlArrayAttribute(Namespace="urn:com.macrovision:flexnet/operations")] [System.Xml.Serialization.XmlArrayItemAttribute("fulfillment", IsNullable=false)] createChildLineItemFulfillmentDataType[] createChildLineItemFulfillmentRequest) {
            object[] results = this.Invoke("createChildLineItemFulfillment", new object[] {
                        createChildLineItemFulfillmentRequest});
            return ((createChildLineItemFulfillmentResponseType)(results[0]));
        }
        
        public System.IAsyncResult BegincreateChildLineItemFulfillment(createChildLineItemFulfillmentDataType[] createChildLineItemFulfillmentRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("createChildLineItemFulfillment", new object[] {
                        createChildLineItemFulfillmentRequest}, callback, asyncState);
        }
        
        public createChildLineItemFulfillmentResponseType EndcreateChildLineItemFulfillment(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((createChildLineItemFulfillmentResponseType)(results[0]));
        }
        
        public void createChildLineItemFulfillmentAsync(createChildLineItemFulfillmentDataType[] createChildLineItemFulfillmentRequest, object userState) {
            if ((this.createChildLineItemFulfillmentOperationCompleted == null)) {
                this.createChildLineItemFulfillmentOperationCompleted = new System.Threading.SendOrPostCallback(this.OncreateChildLineItemFulfillmentOperationCompleted);
            }
            this.InvokeAsync("createChildLineItemFulfillment", new object[] {
                        createChildLineItemFulfillmentRequest}, this.createChildLineItemFulfillmentOperationCompleted, userState);
        }
        
        public void createChildLineItemFulfillmentAsync(createChildLineItemFulfillmentDataType[] createChildLineItemFulfillmentRequest) {
            this.createChildLineItemFulfillmentAsync(createChildLineItemFulfillmentRequest, null);
        }
        
        private void OncreateChildLineItemFulfillmentOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnCreateChildLineItemFulfillmentCompleted(this, new CreateChildLineItemFulfillmentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("upgradeFulfillmentResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public advancedFulfillmentLCResponseType upgradeFulfillment([System.Xml.Serialization.XmlElementAttribute(Namespace="urn:com.macrovision:flexnet/operations")] advancedFulfillmentLCRequestType upgradeFulfillmentRequest) {
            object[] results = this.Invoke("upgradeFulfillment", new object[] {
                        upgradeFulfillmentRequest});
            return ((advancedFulfillmentLCResponseType)(results[0]));
        }
        
        public System.IAsyncResult BeginupgradeFulfillment(advancedFulfillmentLCRequestType upgradeFulfillmentRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("upgradeFulfillment", new object[] {
                        upgradeFulfillmentRequest}, callback, asyncState);
        }
        
        public advancedFulfillmentLCResponseType EndupgradeFulfillment(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((advancedFulfillmentLCResponseType)(results[0]));
        }
        
        public void upgradeFulfillmentAsync(advancedFulfillmentLCRequestType upgradeFulfillmentRequest, object userState) {
            if ((this.upgradeFulfillmentOperationCompleted == null)) {
                this.upgradeFulfillmentOperationCompleted = new System.Threading.SendOrPostCallback(this.OnupgradeFulfillmentOperationCompleted);
            }
            this.InvokeAsync("upgradeFulfillment", new object[] {
                        upgradeFulfillmentRequest}, this.upgradeFulfillmentOperationCompleted, userState);
        }
        
        public void upgradeFulfillmentAsync(advancedFulfillmentLCRequestType upgradeFulfillmentRequest) {
            this.upgradeFulfillmentAsync(upgradeFulfillmentRequest, null);
        }
        
        private void OnupgradeFulfillmentOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnUpgradeFulfillmentCompleted(this, new UpgradeFulfillmentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("upsellFulfillmentResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public advancedFulfillmentLCResponseType upsellFulfillment([System.Xml.Serialization.XmlElementAttribute(Namespace="urn:com.macrovision:flexnet/operations")] advancedFulfillmentLCRequestType upsellFulfillmentRequest) {
            object[] results = this.Invoke("upsellFulfillment", new object[] {
                        upsellFulfillmentRequest});
            return ((advancedFulfillmentLCResponseType)(results[0]));
        }
        
        public System.IAsyncResult BeginupsellFulfillment(advancedFulfillmentLCRequestType upsellFulfillmentRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("upsellFulfillment", new object[] {
                        upsellFulfillmentRequest}, callback, asyncState);
        }
        
        public advancedFulfillmentLCResponseType EndupsellFulfillment(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((advancedFulfillmentLCResponseType)(results[0]));
        }
        
        public void upsellFulfillmentAsync(advancedFulfillmentLCRequestType upsellFulfillmentRequest, object userState) {
            if ((this.upsellFulfillmentOperationCompleted == null)) {
                this.upsellFulfillmentOperationCompleted = new System.Threading.SendOrPostCallback(this.OnupsellFulfillmentOperationCompleted);
            }
            this.InvokeAsync("upsellFulfillment", new object[] {
                        upsellFulfillmentRequest}, this.upsellFulfillmentOperationCompleted, userState);
        }
        
        public void upsellFulfillmentAsync(advancedFulfillmentLCRequestType upsellFulfillmentRequest) {
            this.upsellFulfillmentAsync(upsellFulfillmentRequest, null);
        }
        
        private void OnupsellFulfillmentOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnUpsellFulfillmentCompleted(this, new UpsellFulfillmentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("renewFulfillmentResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public advancedFulfillmentLCResponseType renewFulfillment([System.Xml.Serialization.XmlElementAttribute(Namespace="urn:com.macrovision:flexnet/operations")] advancedFulfillmentLCRequestType renewFulfillmentRequest) {
            object[] results = this.Invoke("renewFulfillment", new object[] {
                        renewFulfillmentRequest});
            return ((advancedFulfillmentLCResponseType)(results[0]));
        }
        
        public System.IAsyncResult BeginrenewFulfillment(advancedFulfillmentLCRequestType renewFulfillmentRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("renewFulfillment", new object[] {
                        renewFulfillmentRequest}, callback, asyncState);
        }
        
        public advancedFulfillmentLCResponseType EndrenewFulfillment(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((advancedFulfillmentLCResponseType)(results[0]));
        }
        
        public void renewFulfillmentAsync(advancedFulfillmentLCRequestType renewFulfillmentRequest, object userState) {
            if ((this.renewFulfillmentOperationCompleted == null)) {
                this.renewFulfillmentOperationCompleted = new System.Threading.SendOrPostCallback(this.OnrenewFulfillmentOperationCompleted);
            }
            this.InvokeAsync("renewFulfillment", new object[] {
                        renewFulfillmentRequest}, this.renewFulfillmentOperationCompleted, userState);
        }
        
        public void renewFulfillmentAsync(advancedFulfillmentLCRequestType renewFulfillmentRequest) {
            this.renewFulfillmentAsync(renewFulfillmentRequest, null);
        }
        
        private void OnrenewFulfillmentOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnRenewFulfillmentCompleted(this, new RenewFulfillmentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("setLicenseResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public setLicenseResponseType setLicense([System.Xml.Serialization.XmlElementAttribute(Namespace="urn:com.macrovision:flexnet/operations")] setLicenseRequestType setLicenseRequest) {
            object[] results = this.Invoke("setLicense", new object[] {
                        setLicenseRequest});
            return ((setLicenseResponseType)(results[0]));
        }
        
        public System.IAsyncResult BeginsetLicense(setLicenseRequestType setLicenseRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("setLicense", new object[] {
                        setLicenseRequest}, callback, asyncState);
        }
        
        public setLicenseResponseType EndsetLicense(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((setLicenseResponseType)(results[0]));
        }
        
        public void setLicenseAsync(setLicenseRequestType setLicenseRequest, object userState) {
            if ((this.setLicenseOperationCompleted == null)) {
                this.setLicenseOperationCompleted = new System.Threading.SendOrPostCallback(this.OnsetLicenseOperationCompleted);
            }
            this.InvokeAsync("setLicense", new object[] {
                        setLicenseRequest}, this.setLicenseOperationCompleted, userState);
        }
        
        public void setLicenseAsync(setLicenseRequestType setLicenseRequest) {
            this.setLicenseAsync(setLicenseRequest, null);
        }
        
        private void OnsetLicenseOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnSetLicenseCompleted(this, new SetLicenseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("deleteOnholdFulfillmentsResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public deleteOnholdFulfillmentsResponseType deleteOnholdFulfillments([System.Xml.Serialization.XmlElementAttribute(Namespace="urn:com.macrovision:flexnet/operations")] deleteOnholdFulfillmentsRequestType deleteOnholdFulfillmentsRequest) {
            object[] results = this.Invoke("deleteOnholdFulfillments", new object[] {
                        deleteOnholdFulfillmentsRequest});
            return ((deleteOnholdFulfillmentsResponseType)(results[0]));
        }
        
        public System.IAsyncResult BegindeleteOnholdFulfillments(deleteOnholdFulfillmentsRequestType deleteOnholdFulfillmentsRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("deleteOnholdFulfillments", new object[] {
                        deleteOnholdFulfillmentsRequest}, callback, asyncState);
        }
        
        public deleteOnholdFulfillmentsResponseType EnddeleteOnholdFulfillments(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((deleteOnholdFulfillmentsResponseType)(results[0]));
        }
        
        public void deleteOnholdFulfillmentsAsync(deleteOnholdFulfillmentsRequestType deleteOnholdFulfillmentsRequest, object userState) {
            if ((this.deleteOnholdFulfillmentsOperationCompleted == null)) {
                this.deleteOnholdFulfillmentsOperationCompleted = new System.Threading.SendOrPostCallback(this.OndeleteOnholdFulfillmentsOperationCompleted);
            }
            this.InvokeAsync("deleteOnholdFulfillments", new object[] {
                        deleteOnholdFulfillmentsRequest}, this.deleteOnholdFulfillmentsOperationCompleted, userState);
        }
        
        public void deleteOnholdFulfillmentsAsync(deleteOnholdFulfillmentsRequestType deleteOnholdFulfillmentsRequest) {
            this.deleteOnholdFulfillmentsAsync(deleteOnholdFulfillmentsRequest, null);
        }
        
        private void OndeleteOnholdFulfillmentsOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnDeleteOnholdFulfillmentsCompleted(this, new DeleteOnholdFulfillmentsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("activateLicensesResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public activateLicensesResponseType offlineFNPTrustedStorageActivation([System.Xml.Serialization.XmlElementAttribute(Namespace="urn:com.macrovision:flexnet/operations")] activateLicensesRequestType activateLicensesRequest) {
            object[] results = this.Invoke("offlineFNPTrustedStorageActivation", new object[] {
                        activateLicensesRequest});
            return ((activateLicensesResponseType)(results[0]));
        }
        
        public System.IAsyncResult BeginofflineFNPTrustedStorageActivation(activateLicensesRequestType activateLicensesRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("offlineFNPTrustedStorageActivation", new object[] {
                        activateLicensesRequest}, callback, asyncState);
        }
        
        public activateLicensesResponseType EndofflineFNPTrustedStorageActivation(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((activateLicensesResponseType)(results[0]));
        }
        
        public void offlineFNPTrustedStorageActivationAsync(activateLicensesRequestType activateLicensesRequest, object userState) {
            if ((this.offlineFNPTrustedStorageActivationOperationCompleted == null)) {
                this.offlineFNPTrustedStorageActivationOperationCompleted = new System.Threading.SendOrPostCallback(this.OnofflineFNPTrustedStorageActivationOperationCompleted);
            }
            this.InvokeAsync("offlineFNPTrustedStorageActivation", new object[] {
                        activateLicensesRequest}, this.offlineFNPTrustedStorageActivationOperationCompleted, userState);
        }
        
        public void offlineFNPTrustedStorageActivationAsync(activateLicensesRequestType activateLicensesRequest) {
            this.offlineFNPTrustedStorageActivationAsync(activateLicensesRequest, null);
        }
        
        private void OnofflineFNPTrustedStorageActivationOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnOfflineFNPTrustedStorageActivationCompleted(this, new OfflineFNPTrustedStorageActivationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("transferHostResponse", Namespace="urn:com.macrovision:flexnet/operations")]
        public transferHostResponseType transferHost([System.Xml.Serialization.XmlElementAttribute(Namespace="urn:com.macrovision:flexnet/operations")] transferHostRequestType transferHostRequest) {
            object[] results = this.Invoke("transferHost", new object[] {
                        transferHostRequest});
            return ((transferHostResponseType)(results[0]));
        }
        
        public System.IAsyncResult BegintransferHost(transferHostRequestType transferHostRequest, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("transferHost", new object[] {
                        transferHostRequest}, callback, asyncState);
        }
        
        public transferHostResponseType EndtransferHost(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((transferHostResponseType)(results[0]));
        }
        
        public void transferHostAsync(transferHostRequestType transferHostRequest, object userState) {
            if ((this.transferHostOperationCompleted == null)) {
                this.transferHostOperationCompleted = new System.Threading.SendOrPostCallback(this.OntransferHostOperationCompleted);
            }
            this.InvokeAsync("transferHost", new object[] {
                        transferHostRequest}, this.transferHostOperationCompleted, userState);
        }
        
        public void transferHostAsync(transferHostRequestType transferHostRequest) {
            this.transferHostAsync(transferHostRequest, null);
        }
        
        private void OntransferHostOperationCompleted(object arg) {
            System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
            this.OnTransferHostCompleted(this, new TransferHostCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
        
        public new void CancelAsync(object userState) {
            base.CancelAsync(userState);
        }
    }
}
