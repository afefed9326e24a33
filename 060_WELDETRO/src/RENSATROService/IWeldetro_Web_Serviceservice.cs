namespace WELDETRO.RENSATROService {
    using System.Web.Services;
    using System.Diagnostics;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    using System.ComponentModel;
    
    
    public partial class IQdas_Web_Serviceservice : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#WebConnect", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int WebConnect(int ModuleID, int LanguageID, string UserID, string UserPwd, string ClientAddress, out int Handle) {
            object[] results = this.Invoke("WebConnect", new object[] {
                        ModuleID,
                        LanguageID,
                        UserID,
                        UserPwd,
                        ClientAddress});
            Handle = ((int)(results[1]));
            return ((int)(results[0]));
        }
        
        public void WebConnectAsync(int ModuleID, int LanguageID, string UserID, string UserPwd, string ClientAddress) {
            this.WebConnectAsync(ModuleID, LanguageID, UserID, UserPwd, ClientAddress, null);
        }
        
        public void WebConnectAsync(int ModuleID, int LanguageID, string UserID, string UserPwd, string ClientAddress, object userState) {
            if ((this.WebConnectOperationCompleted == null)) {
                this.WebConnectOperationCompleted = new System.Threading.SendOrPostCallback(this.OnWebConnectOperationCompleted);
            }
            this.InvokeAsync("WebConnect", new object[] {
                        ModuleID,
                        LanguageID,
                        UserID,
                        UserPwd,
                        ClientAddress}, this.WebConnectOperationCompleted, userState);
        }
        
        private void OnWebConnectOperationCompleted(object arg) {
            if ((this.WebConnectCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.WebConnectCompleted(this, new WebConnectCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#WebConnectExt", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int WebConnectExt(int ModuleID, int LanguageID, string UserID, string UserPwd, string ClientAddress, int WeldetroTool, out int Handle) {
            object[] results = this.Invoke("WebConnectExt", new object[] {
                        ModuleID,
                        LanguageID,
                        UserID,
                        UserPwd,
                        ClientAddress,
                        WeldetroTool});
            Handle = ((int)(results[1]));
            return ((int)(results[0]));
        }
        
        public void WebConnectExtAsync(int ModuleID, int LanguageID, string UserID, string UserPwd, string ClientAddress, int WeldetroTool) {
            this.WebConnectExtAsync(ModuleID, LanguageID, UserID, UserPwd, ClientAddress, WeldetroTool, null);
        }
        
        public void WebConnectExtAsync(int ModuleID, int LanguageID, string UserID, string UserPwd, string ClientAddress, int WeldetroTool, object userState) {
            if ((this.WebConnectExtOperationCompleted == null)) {
                this.WebConnectExtOperationCompleted = new System.Threading.SendOrPostCallback(this.OnWebConnectExtOperationCompleted);
            }
            this.InvokeAsync("WebConnectExt", new object[] {
                        ModuleID,
                        LanguageID,
                        UserID,
                        UserPwd,
                        ClientAddress,
                        WeldetroTool}, this.WebConnectExtOperationCompleted, userState);
        }
        
        private void OnWebConnectExtOperationCompleted(object arg) {
            if ((this.WebConnectExtCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.WebConnectExtCompleted(this, new WebConnectExtCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#QuickWebConnect", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Handle")]
        public int QuickWebConnect() {
            object[] results = this.Invoke("QuickWebConnect", new object[0]);
            return ((int)(results[0]));
        }
        
        public void QuickWebConnectAsync() {
            this.QuickWebConnectAsync(null);
        }
        
        public void QuickWebConnectAsync(object userState) {
            if ((this.QuickWebConnectOperationCompleted == null)) {
                this.QuickWebConnectOperationCompleted = new System.Threading.SendOrPostCallback(this.OnQuickWebConnectOperationCompleted);
            }
            this.InvokeAsync("QuickWebConnect", new object[0], this.QuickWebConnectOperationCompleted, userState);
        }
        
        private void OnQuickWebConnectOperationCompleted(object arg) {
            if ((this.QuickWebConnectCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.QuickWebConnectCompleted(this, new QuickWebConnectCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#InterActiveWebConnect", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int InterActiveWebConnect(string ClientAddress, out int Handle) {
            object[] results = this.Invoke("InterActiveWebConnect", new object[] {
                        ClientAddress});
            Handle = ((int)(results[1]));
            return ((int)(results[0]));
        }
        
        public void InterActiveWebConnectAsync(string ClientAddress) {
            this.InterActiveWebConnectAsync(ClientAddress, null);
        }
        
        public void InterActiveWebConnectAsync(string ClientAddress, object userState) {
            if ((this.InterActiveWebConnectOperationCompleted == null)) {
                this.InterActiveWebConnectOperationCompleted = new System.Threading.SendOrPostCallback(this.OnInterActiveWebConnectOperationCompleted);
            }
            this.InvokeAsync("InterActiveWebConnect", new object[] {
                        ClientAddress}, this.InterActiveWebConnectOperationCompleted, userState);
        }
        
        private void OnInterActiveWebConnectOperationCompleted(object arg) {
            if ((this.InterActiveWebConnectCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.InterActiveWebConnectCompleted(this, new InterActiveWebConnectCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#WebDisconnect", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int WebDisconnect(int Handle) {
            object[] results = this.Invoke("WebDisconnect", new object[] {
                        Handle});
            return ((int)(results[0]));
        }
        
        public void WebDisconnectAsync(int Handle) {
            this.WebDisconnectAsync(Handle, null);
        }
        
        public void WebDisconnectAsync(int Handle, object userState) {
            if ((this.WebDisconnectOperationCompleted == null)) {
                this.WebDisconnectOperationCompleted = new System.Threading.SendOrPostCallback(this.OnWebDisconnectOperationCompleted);
            }
            this.InvokeAsync("WebDisconnect", new object[] {
                        Handle}, this.WebDisconnectOperationCompleted, userState);
        }
        
        private void OnWebDisconnectOperationCompleted(object arg) {
            if ((this.WebDisconnectCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.WebDisconnectCompleted(this, new WebDisconnectCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#ClientDisconnect", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int ClientDisconnect(int Handle) {
            object[] results = this.Invoke("ClientDisconnect", new object[] {
                        Handle});
            return ((int)(results[0]));
        }
        
        public void ClientDisconnectAsync(int Handle) {
            this.ClientDisconnectAsync(Handle, null);
        }
        
        public void ClientDisconnectAsync(int Handle, object userState) {
            if ((this.ClientDisconnectOperationCompleted == null)) {
                this.ClientDisconnectOperationCompleted = new System.Threading.SendOrPostCallback(this.OnClientDisconnectOperationCompleted);
            }
            this.InvokeAsync("ClientDisconnect", new object[] {
                        Handle}, this.ClientDisconnectOperationCompleted, userState);
        }
        
        private void OnClientDisconnectOperationCompleted(object arg) {
            if ((this.ClientDisconnectCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ClientDisconnectCompleted(this, new ClientDisconnectCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#OpenFile", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int OpenFile(int Handle, string filename) {
            object[] results = this.Invoke("OpenFile", new object[] {
                        Handle,
                        filename});
            return ((int)(results[0]));
        }
        
        public void OpenFileAsync(int Handle, string filename) {
            this.OpenFileAsync(Handle, filename, null);
        }
        
        public void OpenFileAsync(int Handle, string filename, object userState) {
            if ((this.OpenFileOperationCompleted == null)) {
                this.OpenFileOperationCompleted = new System.Threading.SendOrPostCallback(this.OnOpenFileOperationCompleted);
            }
            this.InvokeAsync("OpenFile", new object[] {
                        Handle,
                        filename}, this.OpenFileOperationCompleted, userState);
        }
        
        private void OnOpenFileOperationCompleted(object arg) {
            if ((this.OpenFileCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.OpenFileCompleted(this, new OpenFileCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#SaveToFile", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int SaveToFile(int Handle, string Filename) {
            object[] results = this.Invoke("SaveToFile", new object[] {
                        Handle,
                        Filename});
            return ((int)(results[0]));
        }
        
        public void SaveToFileAsync(int Handle, string Filename) {
            this.SaveToFileAsync(Handle, Filename, null);
        }
        
        public void SaveToFileAsync(int Handle, string Filename, object userState) {
            if ((this.SaveToFileOperationCompleted == null)) {
                this.SaveToFileOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSaveToFileOperationCompleted);
            }
            this.InvokeAsync("SaveToFile", new object[] {
                        Handle,
                        Filename}, this.SaveToFileOperationCompleted, userState);
        }
        
        private void OnSaveToFileOperationCompleted(object arg) {
            if ((this.SaveToFileCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SaveToFileCompleted(this, new SaveToFileCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetStatResult", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetStatResult(int Handle, int ResultKey, int Part_Nr, int Char_Nr, byte bTransformation, out string StatResult_str, out double StatResult_dbl) {
            object[] results = this.Invoke("GetStatResult", new object[] {
                        Handle,
                        ResultKey,
                        Part_Nr,
                        Char_Nr,
                        bTransformation});
            StatResult_str = ((string)(results[1]));
            StatResult_dbl = ((double)(results[2]));
            return ((int)(results[0]));
        }
        
        public void GetStatResultAsync(int Handle, int ResultKey, int Part_Nr, int Char_Nr, byte bTransformation) {
            this.GetStatResultAsync(Handle, ResultKey, Part_Nr, Char_Nr, bTransformation, null);
        }
        
        public void GetStatResultAsync(int Handle, int ResultKey, int Part_Nr, int Char_Nr, byte bTransformation, object userState) {
            if ((this.GetStatResultOperationCompleted == null)) {
                this.GetStatResultOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetStatResultOperationCompleted);
            }
            this.InvokeAsync("GetStatResult", new object[] {
                        Handle,
                        ResultKey,
                        Part_Nr,
                        Char_Nr,
                        bTransformation}, this.GetStatResultOperationCompleted, userState);
        }
        
        private void OnGetStatResultOperationCompleted(object arg) {
            if ((this.GetStatResultCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetStatResultCompleted(this, new GetStatResultCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetStatResultEx", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetStatResultEx(int Handle, int ResultKey, int ResultSubKey, int Part_Nr, int Char_Nr, int Group_Nr, int OutputType, int TransformationType, int reserve1, int reserve2, out string StatResult_str1, out string StatResult_str2, out string StatResult_str3, out string StatResult_str4, out string StatResult_str5, out int OutputCount, out double StatResult_dbl1, out double StatResult_dbl2, out double StatResult_dbl3, out double StatResult_dbl4, out double StatResult_dbl5) {
            object[] results = this.Invoke("GetStatResultEx", new object[] {
                        Handle,
                        ResultKey,
                        ResultSubKey,
                        Part_Nr,
                        Char_Nr,
                        Group_Nr,
                        OutputType,
                        TransformationType,
                        reserve1,
                        reserve2});
            StatResult_str1 = ((string)(results[1]));
            StatResult_str2 = ((string)(results[2]));
            StatResult_str3 = ((string)(results[3]));
            StatResult_str4 = ((string)(results[4]));
            StatResult_str5 = ((string)(results[5]));
            OutputCount = ((int)(results[6]));
            StatResult_dbl1 = ((double)(results[7]));
            StatResult_dbl2 = ((double)(results[8]));
            StatResult_dbl3 = ((double)(results[9]));
            StatResult_dbl4 = ((double)(results[10]));
            StatResult_dbl5 = ((double)(results[11]));
            return ((int)(results[0]));
        }
        
        public void GetStatResultExAsync(int Handle, int ResultKey, int ResultSubKey, int Part_Nr, int Char_Nr, int Group_Nr, int OutputType, int TransformationType, int reserve1, int reserve2) {
            this.GetStatResultExAsync(Handle, ResultKey, ResultSubKey, Part_Nr, Char_Nr, Group_Nr, OutputType, TransformationType, reserve1, reserve2, null);
        }
        
        public void GetStatResultExAsync(int Handle, int ResultKey, int ResultSubKey, int Part_Nr, int Char_Nr, int Group_Nr, int OutputType, int TransformationType, int reserve1, int reserve2, object userState) {
            if ((this.GetStatResultExOperationCompleted == null)) {
                this.GetStatResultExOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetStatResultExOperationCompleted);
            }
            this.InvokeAsync("GetStatResultEx", new object[] {
                        Handle,
                        ResultKey,
                        ResultSubKey,
                        Part_Nr,
                        Char_Nr,
                        Group_Nr,
                        OutputType,
                        TransformationType,
                        reserve1,
                        reserve2}, this.GetStatResultExOperationCompleted, userState);
        }
        
        private void OnGetStatResultExOperationCompleted(object arg) {
            if ((this.GetStatResultExCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetStatResultExCompleted(this, new GetStatResultExCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetSingleValueEx", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetSingleValueEx(int Handle, int Part_Nr, int Char_Nr, int ResultKey, int ResultSubKey, int reserved1, int reserved2, int OutputType, bool Transformation, bool Sorted, int Value_sp_nr, int gc_n, int gc_r, int gc_k, int gc_l, out string Result_str, out double Result_dbl) {
            object[] results = this.Invoke("GetSingleValueEx", new object[] {
                        Handle,
                        Part_Nr,
                        Char_Nr,
                        ResultKey,
                        ResultSubKey,
                        reserved1,
                        reserved2,
                        OutputType,
                        Transformation,
                        Sorted,
                        Value_sp_nr,
                        gc_n,
                        gc_r,
                        gc_k,
                        gc_l});
            Result_str = ((string)(results[1]));
            Result_dbl = ((double)(results[2]));
            return ((int)(results[0]));
        }
        
        public void GetSingleValueExAsync(int Handle, int Part_Nr, int Char_Nr, int ResultKey, int ResultSubKey, int reserved1, int reserved2, int OutputType, bool Transformation, bool Sorted, int Value_sp_nr, int gc_n, int gc_r, int gc_k, int gc_l) {
            this.GetSingleValueExAsync(Handle, Part_Nr, Char_Nr, ResultKey, ResultSubKey, reserved1, reserved2, OutputType, Transformation, Sorted, Value_sp_nr, gc_n, gc_r, gc_k, gc_l, null);
        }
        
        public void GetSingleValueExAsync(int Handle, int Part_Nr, int Char_Nr, int ResultKey, int ResultSubKey, int reserved1, int reserved2, int OutputType, bool Transformation, bool Sorted, int Value_sp_nr, int gc_n, int gc_r, int gc_k, int gc_l, object userState) {
            if ((this.GetSingleValueExOperationCompleted == null)) {
                this.GetSingleValueExOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetSingleValueExOperationCompleted);
            }
            this.InvokeAsync("GetSingleValueEx", new object[] {
                        Handle,
                        Part_Nr,
                        Char_Nr,
                        ResultKey,
                        ResultSubKey,
                        reserved1,
                        reserved2,
                        OutputType,
                        Transformation,
                        Sorted,
                        Value_sp_nr,
                        gc_n,
                        gc_r,
                        gc_k,
                        gc_l}, this.GetSingleValueExOperationCompleted, userState);
        }
        
        private void OnGetSingleValueExOperationCompleted(object arg) {
            if ((this.GetSingleValueExCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetSingleValueExCompleted(this, new GetSingleValueExCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#EvaluateAllChars", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int EvaluateAllChars(int Handle) {
            object[] results = this.Invoke("EvaluateAllChars", new object[] {
                        Handle});
            return ((int)(results[0]));
        }
        
        public void EvaluateAllCharsAsync(int Handle) {
            this.EvaluateAllCharsAsync(Handle, null);
        }
        
        public void EvaluateAllCharsAsync(int Handle, object userState) {
            if ((this.EvaluateAllCharsOperationCompleted == null)) {
                this.EvaluateAllCharsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnEvaluateAllCharsOperationCompleted);
            }
            this.InvokeAsync("EvaluateAllChars", new object[] {
                        Handle}, this.EvaluateAllCharsOperationCompleted, userState);
        }
        
        private void OnEvaluateAllCharsOperationCompleted(object arg) {
            if ((this.EvaluateAllCharsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.EvaluateAllCharsCompleted(this, new EvaluateAllCharsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#EvaluateChar", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int EvaluateChar(int Handle, int Part_Nr, int Char_Nr, bool SPCEvaluation, int Reserve1, int Reserve2) {
            object[] results = this.Invoke("EvaluateChar", new object[] {
                        Handle,
                        Part_Nr,
                        Char_Nr,
                        SPCEvaluation,
                        Reserve1,
                        Reserve2});
            return ((int)(results[0]));
        }
        
        public void EvaluateCharAsync(int Handle, int Part_Nr, int Char_Nr, bool SPCEvaluation, int Reserve1, int Reserve2) {
            this.EvaluateCharAsync(Handle, Part_Nr, Char_Nr, SPCEvaluation, Reserve1, Reserve2, null);
        }
        
        public void EvaluateCharAsync(int Handle, int Part_Nr, int Char_Nr, bool SPCEvaluation, int Reserve1, int Reserve2, object userState) {
            if ((this.EvaluateCharOperationCompleted == null)) {
                this.EvaluateCharOperationCompleted = new System.Threading.SendOrPostCallback(this.OnEvaluateCharOperationCompleted);
            }
            this.InvokeAsync("EvaluateChar", new object[] {
                        Handle,
                        Part_Nr,
                        Char_Nr,
                        SPCEvaluation,
                        Reserve1,
                        Reserve2}, this.EvaluateCharOperationCompleted, userState);
        }
        
        private void OnEvaluateCharOperationCompleted(object arg) {
            if ((this.EvaluateCharCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.EvaluateCharCompleted(this, new EvaluateCharCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#SaveToDB", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int SaveToDB(int Handle) {
            object[] results = this.Invoke("SaveToDB", new object[] {
                        Handle});
            return ((int)(results[0]));
        }
        
        public void SaveToDBAsync(int Handle) {
            this.SaveToDBAsync(Handle, null);
        }
        
        public void SaveToDBAsync(int Handle, object userState) {
            if ((this.SaveToDBOperationCompleted == null)) {
                this.SaveToDBOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSaveToDBOperationCompleted);
            }
            this.InvokeAsync("SaveToDB", new object[] {
                        Handle}, this.SaveToDBOperationCompleted, userState);
        }
        
        private void OnSaveToDBOperationCompleted(object arg) {
            if ((this.SaveToDBCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SaveToDBCompleted(this, new SaveToDBCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#SaveChangesToDB", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int SaveChangesToDB(int Handle) {
            object[] results = this.Invoke("SaveChangesToDB", new object[] {
                        Handle});
            return ((int)(results[0]));
        }
        
        public void SaveChangesToDBAsync(int Handle) {
            this.SaveChangesToDBAsync(Handle, null);
        }
        
        public void SaveChangesToDBAsync(int Handle, object userState) {
            if ((this.SaveChangesToDBOperationCompleted == null)) {
                this.SaveChangesToDBOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSaveChangesToDBOperationCompleted);
            }
            this.InvokeAsync("SaveChangesToDB", new object[] {
                        Handle}, this.SaveChangesToDBOperationCompleted, userState);
        }
        
        private void OnSaveChangesToDBOperationCompleted(object arg) {
            if ((this.SaveChangesToDBCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SaveChangesToDBCompleted(this, new SaveChangesToDBCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#SetModule", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int SetModule(int Handle, int Module) {
            object[] results = this.Invoke("SetModule", new object[] {
                        Handle,
                        Module});
            return ((int)(results[0]));
        }
        
        public void SetModuleAsync(int Handle, int Module) {
            this.SetModuleAsync(Handle, Module, null);
        }
        
        public void SetModuleAsync(int Handle, int Module, object userState) {
            if ((this.SetModuleOperationCompleted == null)) {
                this.SetModuleOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSetModuleOperationCompleted);
            }
            this.InvokeAsync("SetModule", new object[] {
                        Handle,
                        Module}, this.SetModuleOperationCompleted, userState);
        }
        
        private void OnSetModuleOperationCompleted(object arg) {
            if ((this.SetModuleCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SetModuleCompleted(this, new SetModuleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#SetLanguage", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int SetLanguage(int Handle, int Language) {
            object[] results = this.Invoke("SetLanguage", new object[] {
                        Handle,
                        Language});
            return ((int)(results[0]));
        }
        
        public void SetLanguageAsync(int Handle, int Language) {
            this.SetLanguageAsync(Handle, Language, null);
        }
        
        public void SetLanguageAsync(int Handle, int Language, object userState) {
            if ((this.SetLanguageOperationCompleted == null)) {
                this.SetLanguageOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSetLanguageOperationCompleted);
            }
            this.InvokeAsync("SetLanguage", new object[] {
                        Handle,
                        Language}, this.SetLanguageOperationCompleted, userState);
        }
        
        private void OnSetLanguageOperationCompleted(object arg) {
            if ((this.SetLanguageCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SetLanguageCompleted(this, new SetLanguageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#SetEvaluationStrategy", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int SetEvaluationStrategy(int Handle, int Study, int StratNr) {
            object[] results = this.Invoke("SetEvaluationStrategy", new object[] {
                        Handle,
                        Study,
                        StratNr});
            return ((int)(results[0]));
        }
        
        public void SetEvaluationStrategyAsync(int Handle, int Study, int StratNr) {
            this.SetEvaluationStrategyAsync(Handle, Study, StratNr, null);
        }
        
        public void SetEvaluationStrategyAsync(int Handle, int Study, int StratNr, object userState) {
            if ((this.SetEvaluationStrategyOperationCompleted == null)) {
                this.SetEvaluationStrategyOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSetEvaluationStrategyOperationCompleted);
            }
            this.InvokeAsync("SetEvaluationStrategy", new object[] {
                        Handle,
                        Study,
                        StratNr}, this.SetEvaluationStrategyOperationCompleted, userState);
        }
    }
}
