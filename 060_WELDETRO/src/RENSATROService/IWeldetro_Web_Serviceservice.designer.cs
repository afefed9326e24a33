#pragma warning disable 1591

namespace WELDETRO.RENSATROService {
    public partial class IQdas_Web_Serviceservice : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetNextSubCatalog", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetNextSubCatalog(int Handle, int CatalogKey, out int SubCatalog, out string SubCatalogName) {
            object[] results = this.Invoke("GetNextSubCatalog", new object[] {
                        Handle,
                        CatalogKey});
            SubCatalog = ((int)(results[1]));
            SubCatalogName = ((string)(results[2]));
            return ((int)(results[0]));
        }

        /// <remarks/>
        public void GetNextSubCatalogAsync(int Handle, int CatalogKey) {
            this.GetNextSubCatalogAsync(Handle, CatalogKey, null);
        }

        /// <remarks/>
        public void GetNextSubCatalogAsync(int Handle, int CatalogKey, object userState) {
            if ((this.GetNextSubCatalogOperationCompleted == null)) {
                this.GetNextSubCatalogOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetNextSubCatalogOperationCompleted);
            }
            this.InvokeAsync("GetNextSubCatalog", new object[] {
                        Handle,
                        CatalogKey}, this.GetNextSubCatalogOperationCompleted, userState);
        }

        private void OnGetNextSubCatalogOperationCompleted(object arg) {
            if ((this.GetNextSubCatalogCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetNextSubCatalogCompleted(this, new GetNextSubCatalogCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetFirstCatalogEntry", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetFirstCatalogEntry(int Handle, int CatalogKey, int SubCatalog, int ColKey, out int EntryKey, out string OutStr) {
            object[] results = this.Invoke("GetFirstCatalogEntry", new object[] {
                        Handle,
                        CatalogKey,
                        SubCatalog,
                        ColKey});
            EntryKey = ((int)(results[1]));
            OutStr = ((string)(results[2]));
            return ((int)(results[0]));
        }

        /// <remarks/>
        public void GetFirstCatalogEntryAsync(int Handle, int CatalogKey, int SubCatalog, int ColKey) {
            this.GetFirstCatalogEntryAsync(Handle, CatalogKey, SubCatalog, ColKey, null);
        }

        /// <remarks/>
        public void GetFirstCatalogEntryAsync(int Handle, int CatalogKey, int SubCatalog, int ColKey, object userState) {
            if ((this.GetFirstCatalogEntryOperationCompleted == null)) {
                this.GetFirstCatalogEntryOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetFirstCatalogEntryOperationCompleted);
            }
            this.InvokeAsync("GetFirstCatalogEntry", new object[] {
                        Handle,
                        CatalogKey,
                        SubCatalog,
                        ColKey}, this.GetFirstCatalogEntryOperationCompleted, userState);
        }

        private void OnGetFirstCatalogEntryOperationCompleted(object arg) {
            if ((this.GetFirstCatalogEntryCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetFirstCatalogEntryCompleted(this, new GetFirstCatalogEntryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetNextCatalogEntry", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetNextCatalogEntry(int Handle, int ColKey, out int EntryKey, out string OutStr) {
            object[] results = this.Invoke("GetNextCatalogEntry", new object[] {
                        Handle,
                        ColKey});
            EntryKey = ((int)(results[1]));
            OutStr = ((string)(results[2]));
            return ((int)(results[0]));
        }

        /// <remarks/>
        public void GetNextCatalogEntryAsync(int Handle, int ColKey) {
            this.GetNextCatalogEntryAsync(Handle, ColKey, null);
        }

        /// <remarks/>
        public void GetNextCatalogEntryAsync(int Handle, int ColKey, object userState) {
            if ((this.GetNextCatalogEntryOperationCompleted == null)) {
                this.GetNextCatalogEntryOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetNextCatalogEntryOperationCompleted);
            }
            this.InvokeAsync("GetNextCatalogEntry", new object[] {
                        Handle,
                        ColKey}, this.GetNextCatalogEntryOperationCompleted, userState);
        }

        private void OnGetNextCatalogEntryOperationCompleted(object arg) {
            if ((this.GetNextCatalogEntryCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetNextCatalogEntryCompleted(this, new GetNextCatalogEntryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetAnotherColumn", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetAnotherColumn(int Handle, int ColKey, out int EntryKey, out string OutStr) {
            object[] results = this.Invoke("GetAnotherColumn", new object[] {
                        Handle,
                        ColKey});
            EntryKey = ((int)(results[1]));
            OutStr = ((string)(results[2]));
            return ((int)(results[0]));
        }

        /// <remarks/>
        public void GetAnotherColumnAsync(int Handle, int ColKey) {
            this.GetAnotherColumnAsync(Handle, ColKey, null);
        }

        /// <remarks/>
        public void GetAnotherColumnAsync(int Handle, int ColKey, object userState) {
            if ((this.GetAnotherColumnOperationCompleted == null)) {
                this.GetAnotherColumnOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetAnotherColumnOperationCompleted);
            }
            this.InvokeAsync("GetAnotherColumn", new object[] {
                        Handle,
                        ColKey}, this.GetAnotherColumnOperationCompleted, userState);
        }

        private void OnGetAnotherColumnOperationCompleted(object arg) {
            if ((this.GetAnotherColumnCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetAnotherColumnCompleted(this, new GetAnotherColumnCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetFirstCatalogEntryComplete", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetFirstCatalogEntryComplete(int Handle, int CatalogKey, int SubCatalog, out int EntryKey, out string NumberStr, out string NameStr, out string String3, out string String4, out string String5, out string String6, out string String7, out string String8) {
            object[] results = this.Invoke("GetFirstCatalogEntryComplete", new object[] {
                        Handle,
                        CatalogKey,
                        SubCatalog});
            EntryKey = ((int)(results[1]));
            NumberStr = ((string)(results[2]));
            NameStr = ((string)(results[3]));
            String3 = ((string)(results[4]));
            String4 = ((string)(results[5]));
            String5 = ((string)(results[6]));
            String6 = ((string)(results[7]));
            String7 = ((string)(results[8]));
            String8 = ((string)(results[9]));
            return ((int)(results[0]));
        }

        /// <remarks/>
        public void GetFirstCatalogEntryCompleteAsync(int Handle, int CatalogKey, int SubCatalog) {
            this.GetFirstCatalogEntryCompleteAsync(Handle, CatalogKey, SubCatalog, null);
        }

        /// <remarks/>
        public void GetFirstCatalogEntryCompleteAsync(int Handle, int CatalogKey, int SubCatalog, object userState) {
            if ((this.GetFirstCatalogEntryCompleteOperationCompleted == null)) {
                this.GetFirstCatalogEntryCompleteOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetFirstCatalogEntryCompleteOperationCompleted);
            }
            this.InvokeAsync("GetFirstCatalogEntryComplete", new object[] {
                        Handle,
                        CatalogKey,
                        SubCatalog}, this.GetFirstCatalogEntryCompleteOperationCompleted, userState);
        }

        private void OnGetFirstCatalogEntryCompleteOperationCompleted(object arg) {
            if ((this.GetFirstCatalogEntryCompleteCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetFirstCatalogEntryCompleteCompleted(this, new GetFirstCatalogEntryCompleteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetNextCatalogEntryComplete", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetNextCatalogEntryComplete(int Handle, out int EntryKey, out string NumberStr, out string NameStr, out string String3, out string String4, out string String5, out string String6, out string String7, out string String8) {
            object[] results = this.Invoke("GetNextCatalogEntryComplete", new object[] {
                        Handle});
            EntryKey = ((int)(results[1]));
            NumberStr = ((string)(results[2]));
            NameStr = ((string)(results[3]));
            String3 = ((string)(results[4]));
            String4 = ((string)(results[5]));
            String5 = ((string)(results[6]));
            String6 = ((string)(results[7]));
            String7 = ((string)(results[8]));
            String8 = ((string)(results[9]));
            return ((int)(results[0]));
        }

        /// <remarks/>
        public void GetNextCatalogEntryCompleteAsync(int Handle) {
            this.GetNextCatalogEntryCompleteAsync(Handle, null);
        }

        /// <remarks/>
        public void GetNextCatalogEntryCompleteAsync(int Handle, object userState) {
            if ((this.GetNextCatalogEntryCompleteOperationCompleted == null)) {
                this.GetNextCatalogEntryCompleteOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetNextCatalogEntryCompleteOperationCompleted);
            }
            this.InvokeAsync("GetNextCatalogEntryComplete", new object[] {
                        Handle}, this.GetNextCatalogEntryCompleteOperationCompleted, userState);
        }

        private void OnGetNextCatalogEntryCompleteOperationCompleted(object arg) {
            if ((this.GetNextCatalogEntryCompleteCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetNextCatalogEntryCompleteCompleted(this, new GetNextCatalogEntryCompleteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetFirstCatalogEntryComplete_Ext", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetFirstCatalogEntryComplete_Ext(int Handle, int CatalogKey, int SubCatalog, out int EntryKey, out string NumberStr, out string NameStr, out string String3, out string String4, out string String5, out string String6, out string String7, out string String8, out string String9, out string String10, out string Comment, out uint State) {
            object[] results = this.Invoke("GetFirstCatalogEntryComplete_Ext", new object[] {
                        Handle,
                        CatalogKey,
                        SubCatalog});
            EntryKey = ((int)(results[1]));
            NumberStr = ((string)(results[2]));
            NameStr = ((string)(results[3]));
            String3 = ((string)(results[4]));
            String4 = ((string)(results[5]));
            String5 = ((string)(results[6]));
            String6 = ((string)(results[7]));
            String7 = ((string)(results[8]));
            String8 = ((string)(results[9]));
            String9 = ((string)(results[10]));
            String10 = ((string)(results[11]));
            Comment = ((string)(results[12]));
            State = ((uint)(results[13]));
            return ((int)(results[0]));
        }

        /// <remarks/>
        public void GetFirstCatalogEntryComplete_ExtAsync(int Handle, int CatalogKey, int SubCatalog) {
            this.GetFirstCatalogEntryComplete_ExtAsync(Handle, CatalogKey, SubCatalog, null);
        }

        /// <remarks/>
        public void GetFirstCatalogEntryComplete_ExtAsync(int Handle, int CatalogKey, int SubCatalog, object userState) {
            if ((this.GetFirstCatalogEntryComplete_ExtOperationCompleted == null)) {
                this.GetFirstCatalogEntryComplete_ExtOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetFirstCatalogEntryComplete_ExtOperationCompleted);
            }
            this.InvokeAsync("GetFirstCatalogEntryComplete_Ext", new object[] {
                        Handle,
                        CatalogKey,
                        SubCatalog}, this.GetFirstCatalogEntryComplete_ExtOperationCompleted, userState);
        }

        private void OnGetFirstCatalogEntryComplete_ExtOperationCompleted(object arg) {
            if ((this.GetFirstCatalogEntryComplete_ExtCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetFirstCatalogEntryComplete_ExtCompleted(this, new GetFirstCatalogEntryComplete_ExtCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetNextCatalogEntryComplete_Ext", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetNextCatalogEntryComplete_Ext(int Handle, out int EntryKey, out string NumberStr, out string NameStr, out string String3, out string String4, out string String5, out string String6, out string String7, out string String8, out string String9, out string String10, out string Comment, out uint State) {
            object[] results = this.Invoke("GetNextCatalogEntryComplete_Ext", new object[] {
                        Handle});
            EntryKey = ((int)(results[1]));
            NumberStr = ((string)(results[2]));
            NameStr = ((string)(results[3]));
            String3 = ((string)(results[4]));
            String4 = ((string)(results[5]));
            String5 = ((string)(results[6]));
            String6 = ((string)(results[7]));
            String7 = ((string)(results[8]));
            String8 = ((string)(results[9]));
            String9 = ((string)(results[10]));
            String10 = ((string)(results[11]));
            Comment = ((string)(results[12]));
            State = ((uint)(results[13]));
            return ((int)(results[0]));
        }

        /// <remarks/>
        public void GetNextCatalogEntryComplete_ExtAsync(int Handle) {
            this.GetNextCatalogEntryComplete_ExtAsync(Handle, null);
        }

        /// <remarks/>
        public void GetNextCatalogEntryComplete_ExtAsync(int Handle, object userState) {
            if ((this.GetNextCatalogEntryComplete_ExtOperationCompleted == null)) {
                this.GetNextCatalogEntryComplete_ExtOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetNextCatalogEntryComplete_ExtOperationCompleted);
            }
            this.InvokeAsync("GetNextCatalogEntryComplete_Ext", new object[] {
                        Handle}, this.GetNextCatalogEntryComplete_ExtOperationCompleted, userState);
        }

        private void OnGetNextCatalogEntryComplete_ExtOperationCompleted(object arg) {
            if ((this.GetNextCatalogEntryComplete_ExtCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetNextCatalogEntryComplete_ExtCompleted(this, new GetNextCatalogEntryComplete_ExtCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#RecentSerNo_First", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int RecentSerNo_First(int Handle, int PartKey, out string SerialNo) {
            object[] results = this.Invoke("RecentSerNo_First", new object[] {
                        Handle,
                        PartKey});
            SerialNo = ((string)(results[1]));
            return ((int)(results[0]));
        }

        /// <remarks/>
        public void RecentSerNo_FirstAsync(int Handle, int PartKey) {
            this.RecentSerNo_FirstAsync(Handle, PartKey, null);
        }

        /// <remarks/>
        public void RecentSerNo_FirstAsync(int Handle, int PartKey, object userState) {
            if ((this.RecentSerNo_FirstOperationCompleted == null)) {
                this.RecentSerNo_FirstOperationCompleted = new System.Threading.SendOrPostCallback(this.OnRecentSerNo_FirstOperationCompleted);
            }
            this.InvokeAsync("RecentSerNo_First", new object[] {
                        Handle,
                        PartKey}, this.RecentSerNo_FirstOperationCompleted, userState);
        }

        private void OnRecentSerNo_FirstOperationCompleted(object arg) {
            if ((this.RecentSerNo_FirstCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.RecentSerNo_FirstCompleted(this, new RecentSerNo_FirstCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#RecentSerNo_Next", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int RecentSerNo_Next(int Handle, out string SerialNo) {
            object[] results = this.Invoke("RecentSerNo_Next", new object[] {
                        Handle});
            SerialNo = ((string)(results[1]));
            return ((int)(results[0]));
        }

        /// <remarks/>
        public void RecentSerNo_NextAsync(int Handle) {
            this.RecentSerNo_NextAsync(Handle, null);
        }

        /// <remarks/>
        public void RecentSerNo_NextAsync(int Handle, object userState) {
            if ((this.RecentSerNo_NextOperationCompleted == null)) {
                this.RecentSerNo_NextOperationCompleted = new System.Threading.SendOrPostCallback(this.OnRecentSerNo_NextOperationCompleted);
            }
            this.InvokeAsync("RecentSerNo_Next", new object[] {
                        Handle}, this.RecentSerNo_NextOperationCompleted, userState);
        }

        private void OnRecentSerNo_NextOperationCompleted(object arg) {
            if ((this.RecentSerNo_NextCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.RecentSerNo_NextCompleted(this, new RecentSerNo_NextCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetFirstUser", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetFirstUser(out string UserName) {
            object[] results = this.Invoke("GetFirstUser", new object[0]);
            UserName = ((string)(results[1]));
            return ((int)(results[0]));
        }

        /// <remarks/>
        public void GetFirstUserAsync() {
            this.GetFirstUserAsync(null);
        }

        /// <remarks/>
        public void GetFirstUserAsync(object userState) {
            if ((this.GetFirstUserOperationCompleted == null)) {
                this.GetFirstUserOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetFirstUserOperationCompleted);
            }
            this.InvokeAsync("GetFirstUser", new object[0], this.GetFirstUserOperationCompleted, userState);
        }

        private void OnGetFirstUserOperationCompleted(object arg) {
            if ((this.GetFirstUserCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetFirstUserCompleted(this, new GetFirstUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetNextUser", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetNextUser(out string UserName) {
            object[] results = this.Invoke("GetNextUser", new object[0]);
            UserName = ((string)(results[1]));
            return ((int)(results[0]));
        }

        /// <remarks/>
        public void GetNextUserAsync() {
            this.GetNextUserAsync(null);
        }

        /// <remarks/>
        public void GetNextUserAsync(object userState) {
            if ((this.GetNextUserOperationCompleted == null)) {
                this.GetNextUserOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetNextUserOperationCompleted);
            }
            this.InvokeAsync("GetNextUser", new object[0], this.GetNextUserOperationCompleted, userState);
        }

        private void OnGetNextUserOperationCompleted(object arg) {
            if ((this.GetNextUserCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetNextUserCompleted(this, new GetNextUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetLTTree", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetLTTree(int Handle, out string LTTree_XMLStr) {
            object[] results = this.Invoke("GetLTTree", new object[] {
                        Handle});
            LTTree_XMLStr = ((string)(results[1]));
            return ((int)(results[0]));
        }

        /// <remarks/>
        public void GetLTTreeAsync(int Handle) {
            this.GetLTTreeAsync(Handle, null);
        }

        /// <remarks/>
        public void GetLTTreeAsync(int Handle, object userState) {
            if ((this.GetLTTreeOperationCompleted == null)) {
                this.GetLTTreeOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetLTTreeOperationCompleted);
            }
            this.InvokeAsync("GetLTTree", new object[] {
                        Handle}, this.GetLTTreeOperationCompleted, userState);
        }

        private void OnGetLTTreeOperationCompleted(object arg) {
            if ((this.GetLTTreeCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetLTTreeCompleted(this, new GetLTTreeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#SetLTEnvironment", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int SetLTEnvironment(int Handle, int LTModule, int LTStrategy, string LTAufteilung) {
            object[] results = this.Invoke("SetLTEnvironment", new object[] {
                        Handle,
                        LTModule,
                        LTStrategy,
                        LTAufteilung});
            return ((int)(results[0]));
        }

        /// <remarks/>
        public void SetLTEnvironmentAsync(int Handle, int LTModule, int LTStrategy, string LTAufteilung) {
            this.SetLTEnvironmentAsync(Handle, LTModule, LTStrategy, LTAufteilung, null);
        }

        /// <remarks/>
        public void SetLTEnvironmentAsync(int Handle, int LTModule, int LTStrategy, string LTAufteilung, object userState) {
            if ((this.SetLTEnvironmentOperationCompleted == null)) {
                this.SetLTEnvironmentOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSetLTEnvironmentOperationCompleted);
            }
            this.InvokeAsync("SetLTEnvironment", new object[] {
                        Handle,
                        LTModule,
                        LTStrategy,
                        LTAufteilung}, this.SetLTEnvironmentOperationCompleted, userState);
        }

        private void OnSetLTEnvironmentOperationCompleted(object arg) {
            if ((this.SetLTEnvironmentCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SetLTEnvironmentCompleted(this, new SetLTEnvironmentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#DoAction", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int DoAction(int Handle, int Fkt_group, int Fkt_nummer, int Fkt_sub_nummer, int Fkt_zus_nummer, out string Key_info_out) {
            object[] results = this.Invoke("DoAction", new object[] {
                        Handle,
                        Fkt_group,
                        Fkt_nummer,
                        Fkt_sub_nummer,
                        Fkt_zus_nummer});
            Key_info_out = ((string)(results[1]));
            return ((int)(results[0]));
        }

        /// <remarks/>
        public void DoActionAsync(int Handle, int Fkt_group, int Fkt_nummer, int Fkt_sub_nummer, int Fkt_zus_nummer) {
            this.DoActionAsync(Handle, Fkt_group, Fkt_nummer, Fkt_sub_nummer, Fkt_zus_nummer, null);
        }

        /// <remarks/>
        public void DoActionAsync(int Handle, int Fkt_group, int Fkt_nummer, int Fkt_sub_nummer, int Fkt_zus_nummer, object userState) {
            if ((this.DoActionOperationCompleted == null)) {
                this.DoActionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnDoActionOperationCompleted);
            }
            this.InvokeAsync("DoAction", new object[] {
                        Handle,
                        Fkt_group,
                        Fkt_nummer,
                        Fkt_sub_nummer,
                        Fkt_zus_nummer}, this.DoActionOperationCompleted, userState);
        }

        private void OnDoActionOperationCompleted(object arg) {
            if ((this.DoActionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.DoActionCompleted(this, new DoActionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#DoAction_Ext", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int DoAction_Ext(int Handle, int Fkt_group, int Fkt_nummer, int Fkt_sub_nummer, int Fkt_zus_nummer, string Parameters, out string Key_info_out) {
            object[] results = this.Invoke("DoAction_Ext", new object[] {
                        Handle,
                        Fkt_group,
                        Fkt_nummer,
                        Fkt_sub_nummer,
                        Fkt_zus_nummer,
                        Parameters});
            Key_info_out = ((string)(results[1]));
            return ((int)(results[0]));
        }

        /// <remarks/>
        public void DoAction_ExtAsync(int Handle, int Fkt_group, int Fkt_nummer, int Fkt_sub_nummer, int Fkt_zus_nummer, string Parameters) {
            this.DoAction_ExtAsync(Handle, Fkt_group, Fkt_nummer, Fkt_sub_nummer, Fkt_zus_nummer, Parameters, null);
        }

        /// <remarks/>
        public void DoAction_ExtAsync(int Handle, int Fkt_group, int Fkt_nummer, int Fkt_sub_nummer, int Fkt_zus_nummer, string Parameters, object userState) {
            if ((this.DoAction_ExtOperationCompleted == null)) {
                this.DoAction_ExtOperationCompleted = new System.Threading.SendOrPostCallback(this.OnDoAction_ExtOperationCompleted);
            }
            this.InvokeAsync("DoAction_Ext", new object[] {
                        Handle,
                        Fkt_group,
                        Fkt_nummer,
                        Fkt_sub_nummer,
                        Fkt_zus_nummer,
                        Parameters}, this.DoAction_ExtOperationCompleted, userState);
        }

        private void OnDoAction_ExtOperationCompleted(object arg) {
            if ((this.DoAction_ExtCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.DoAction_ExtCompleted(this, new DoAction_ExtCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
    }
}

#pragma warning restore 1591
