/*
 * Client-side SOAP proxy calls to a remote service for QML output, grid info, alarm status,
 * reporting jobs, a process-manager tree and node benchmark graphics. Each operation has three
 * parts: a blocking method that packs its arguments into an object array for Invoke and unpacks
 * the reply array, a pair of Async methods that start the same call through InvokeAsync, and a
 * private callback that turns the finished call into a Completed event. Every blocking method
 * reads the integer Result from slot 0 of the reply and then its out values from slot 1 onward, in
 * the order the out parameters are declared, so each index and cast must match the signature.
 * Several reporting-job calls return integer handles that later calls take back, so a job is
 * created or loaded before its properties, state or save calls use that handle.
 */
namespace WELDETRO.RENSATROService {
    using System;
    using System.Web.Services;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    
    
    public partial class IQdas_Web_Serviceservice : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        /// <summary>
        /// Declares an RPC-style SOAP operation: the first string is the SOAPAction sent with the
        /// request, and request and response elements share one urn namespace, while the return
        /// attribute below names the reply element Result. Invoke finds this attribute by the
        /// method name it is given, so the string passed to Invoke must stay equal to the method's
        /// own name.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetQMLasString", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetQMLasString(int Handle, string ParameterXML, out string QMLResult) {
            // Invoke blocks until the reply arrives and sends Handle then ParameterXML in this
            // order. A SOAP fault or transport failure surfaces here as an exception, so in that
            // case neither QMLResult nor the Result is assigned and the method does not return
            // normally.
            object[] results = this.Invoke("GetQMLasString", new object[] {
                        Handle,
                        ParameterXML});
            // Slot 1 holds the QML text; casting a null slot to string gives null, so callers
            // cannot rely on QMLResult always holding text.
            QMLResult = ((string)(results[1]));
            // The int Result is passed through without inspection, so whatever its values mean is
            // left to the caller to check.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Convenience overload that forwards with a null userState, so several such calls in
        /// flight share the same null state and their Completed events carry nothing to tell them
        /// apart.
        /// </summary>
        public void GetQMLasStringAsync(int Handle, string ParameterXML) {
            this.GetQMLasStringAsync(Handle, ParameterXML, null);
        }
        
        /// <summary>
        /// userState travels with the asynchronous call and comes back in the event args; it is
        /// also the value CancelAsync takes to identify which pending call to cancel.
        /// </summary>
        public void GetQMLasStringAsync(int Handle, string ParameterXML, object userState) {
            // The callback delegate is built once, on the first asynchronous call, and kept in the
            // field, so later calls reuse the same SendOrPostCallback rather than allocating a new
            // one.
            if ((this.GetQMLasStringOperationCompleted == null)) {
                this.GetQMLasStringOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetQMLasStringOperationCompleted);
            }
            // InvokeAsync returns at once; when the call ends the base class posts the callback
            // through the synchronization context captured at this call, so a caller on a UI
            // thread receives the completion on that thread.
            this.InvokeAsync("GetQMLasString", new object[] {
                        Handle,
                        ParameterXML}, this.GetQMLasStringOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs after an asynchronous call ends, whether it succeeded, failed or was cancelled; arg
        /// is the InvokeCompletedEventArgs the base class passes in.
        /// </summary>
        private void OnGetQMLasStringOperationCompleted(object arg) {
            // With no subscriber the finished call's results, including any error, are dropped
            // without notice.
            if ((this.GetQMLasStringCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The typed args receive the raw Results array, so their result values depend on
                // the same slot order the blocking GetQMLasString uses: Result in slot 0, QML text
                // in slot 1.
                this.GetQMLasStringCompleted(this, new GetQMLasStringCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetGridInfo", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetGridInfo(int Handle, int GridKey, int GridSubKey, string ParamXml, out string GridInfoXml) {
            // GridKey and GridSubKey go out as separate integers, in this order, ahead of
            // ParamXml; swapping the two would still compile because both are int, yet would send
            // the wrong keys.
            object[] results = this.Invoke("GetGridInfo", new object[] {
                        Handle,
                        GridKey,
                        GridSubKey,
                        ParamXml});
            // Slot 1 carries the grid info as an XML string; the proxy does not parse or check it.
            GridInfoXml = ((string)(results[1]));
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null userState, so this call cannot be singled out later by state.
        /// </summary>
        public void GetGridInfoAsync(int Handle, int GridKey, int GridSubKey, string ParamXml) {
            this.GetGridInfoAsync(Handle, GridKey, GridSubKey, ParamXml, null);
        }
        
        public void GetGridInfoAsync(int Handle, int GridKey, int GridSubKey, string ParamXml, object userState) {
            // Each operation keeps its own callback field, so a pending GetGridInfo completion is
            // never routed to another operation's event even when several calls run at once.
            if ((this.GetGridInfoOperationCompleted == null)) {
                this.GetGridInfoOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetGridInfoOperationCompleted);
            }
            // The argument array must list the values in the same order as the parameters of the
            // blocking GetGridInfo, because the base class matches array positions to those
            // parameters.
            this.InvokeAsync("GetGridInfo", new object[] {
                        Handle,
                        GridKey,
                        GridSubKey,
                        ParamXml}, this.GetGridInfoOperationCompleted, userState);
        }
        
        private void OnGetGridInfoOperationCompleted(object arg) {
            if ((this.GetGridInfoCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The proxy itself is the sender, so one handler can serve several proxy instances
                // and tell them apart by sender.
                this.GetGridInfoCompleted(this, new GetGridInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#SetGridInfo", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int SetGridInfo(int Handle, int GridKey, int GridSubKey, string ParamXml, string GridInfoXml) {
            // Five values go out, GridInfoXml last after ParamXml; nothing comes back but the
            // Result, so only slot 0 of the reply is read.
            object[] results = this.Invoke("SetGridInfo", new object[] {
                        Handle,
                        GridKey,
                        GridSubKey,
                        ParamXml,
                        GridInfoXml});
            // The status of the write is reported only through this int; a non-exception return
            // does not by itself show what the service did with the XML.
            return ((int)(results[0]));
        }
        
        public void SetGridInfoAsync(int Handle, int GridKey, int GridSubKey, string ParamXml, string GridInfoXml) {
            this.SetGridInfoAsync(Handle, GridKey, GridSubKey, ParamXml, GridInfoXml, null);
        }
        
        /// <summary>
        /// Same pattern as the other asynchronous starters: the callback field is filled once, and
        /// every later SetGridInfoAsync call reuses it.
        /// </summary>
        public void SetGridInfoAsync(int Handle, int GridKey, int GridSubKey, string ParamXml, string GridInfoXml, object userState) {
            if ((this.SetGridInfoOperationCompleted == null)) {
                this.SetGridInfoOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSetGridInfoOperationCompleted);
            }
            this.InvokeAsync("SetGridInfo", new object[] {
                        Handle,
                        GridKey,
                        GridSubKey,
                        ParamXml,
                        GridInfoXml}, this.SetGridInfoOperationCompleted, userState);
        }
        
        private void OnSetGridInfoOperationCompleted(object arg) {
            if ((this.SetGridInfoCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // SetGridInfo has no out values, so the typed args get a Results array whose only
                // meaningful slot is the Result at index 0.
                this.SetGridInfoCompleted(this, new SetGridInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetAlarmStatusforKField", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetAlarmStatusforKField(int Handle, int KField, string KFieldContent, out int AlarmState) {
            // KField is sent as an int and KFieldContent as a string, in that order, after Handle.
            object[] results = this.Invoke("GetAlarmStatusforKField", new object[] {
                        Handle,
                        KField,
                        KFieldContent});
            // AlarmState comes back in slot 1 as a raw int; the proxy attaches no meaning to its
            // values.
            AlarmState = ((int)(results[1]));
            return ((int)(results[0]));
        }
        
        public void GetAlarmStatusforKFieldAsync(int Handle, int KField, string KFieldContent) {
            this.GetAlarmStatusforKFieldAsync(Handle, KField, KFieldContent, null);
        }
        
        /// <summary>
        /// Passing a distinct userState per call lets a handler match each alarm-status completion
        /// to the request that started it.
        /// </summary>
        public void GetAlarmStatusforKFieldAsync(int Handle, int KField, string KFieldContent, object userState) {
            if ((this.GetAlarmStatusforKFieldOperationCompleted == null)) {
                this.GetAlarmStatusforKFieldOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetAlarmStatusforKFieldOperationCompleted);
            }
            this.InvokeAsync("GetAlarmStatusforKField", new object[] {
                        Handle,
                        KField,
                        KFieldContent}, this.GetAlarmStatusforKFieldOperationCompleted, userState);
        }
        
        private void OnGetAlarmStatusforKFieldOperationCompleted(object arg) {
            if ((this.GetAlarmStatusforKFieldCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The typed args are built from the raw Results array, so AlarmState for an
                // asynchronous call sits in slot 1 just as in the blocking call.
                this.GetAlarmStatusforKFieldCompleted(this, new GetAlarmStatusforKFieldCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#CreateReportingJob", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int CreateReportingJob(int Handle, out int ReportingHandle) {
            // Only Handle is sent; the reply puts the Result in slot 0 and the new reporting
            // handle in slot 1.
            object[] results = this.Invoke("CreateReportingJob", new object[] {
                        Handle});
            // This value is what FreeReportingJob later takes as ReportingHandle, together with
            // the same Handle.
            ReportingHandle = ((int)(results[1]));
            return ((int)(results[0]));
        }
        
        public void CreateReportingJobAsync(int Handle) {
            this.CreateReportingJobAsync(Handle, null);
        }
        
        /// <summary>
        /// The reporting handle from an asynchronous create is only available through the Completed
        /// event, so a caller must wait for it before calling FreeReportingJob.
        /// </summary>
        public void CreateReportingJobAsync(int Handle, object userState) {
            if ((this.CreateReportingJobOperationCompleted == null)) {
                this.CreateReportingJobOperationCompleted = new System.Threading.SendOrPostCallback(this.OnCreateReportingJobOperationCompleted);
            }
            this.InvokeAsync("CreateReportingJob", new object[] {
                        Handle}, this.CreateReportingJobOperationCompleted, userState);
        }
        
        private void OnCreateReportingJobOperationCompleted(object arg) {
            if ((this.CreateReportingJobCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.CreateReportingJobCompleted(this, new CreateReportingJobCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#FreeReportingJob", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int FreeReportingJob(int Handle, int ReportingHandle) {
            // Sends both the outer Handle and the ReportingHandle from CreateReportingJob; only
            // the Result is returned.
            object[] results = this.Invoke("FreeReportingJob", new object[] {
                        Handle,
                        ReportingHandle});
            return ((int)(results[0]));
        }
        
        public void FreeReportingJobAsync(int Handle, int ReportingHandle) {
            this.FreeReportingJobAsync(Handle, ReportingHandle, null);
        }
        
        /// <summary>
        /// Without a distinct userState, two pending frees cannot be told apart in their Completed
        /// events.
        /// </summary>
        public void FreeReportingJobAsync(int Handle, int ReportingHandle, object userState) {
            if ((this.FreeReportingJobOperationCompleted == null)) {
                this.FreeReportingJobOperationCompleted = new System.Threading.SendOrPostCallback(this.OnFreeReportingJobOperationCompleted);
            }
            this.InvokeAsync("FreeReportingJob", new object[] {
                        Handle,
                        ReportingHandle}, this.FreeReportingJobOperationCompleted, userState);
        }
        
        private void OnFreeReportingJobOperationCompleted(object arg) {
            if ((this.FreeReportingJobCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.FreeReportingJobCompleted(this, new FreeReportingJobCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetFirstReportingJobName", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetFirstReportingJobName(int Handle, out int JobId, out string JobName, out int JobState) {
            // Three out values follow the Result: slot 1 is JobId, slot 2 JobName and slot 3
            // JobState, matching the order of the out parameters.
            object[] results = this.Invoke("GetFirstReportingJobName", new object[] {
                        Handle});
            JobId = ((int)(results[1]));
            // JobName is cast to string and may be null if the slot is empty; JobId and JobState
            // are unboxed as int.
            JobName = ((string)(results[2]));
            JobState = ((int)(results[3]));
            return ((int)(results[0]));
        }
        
        public void GetFirstReportingJobNameAsync(int Handle) {
            this.GetFirstReportingJobNameAsync(Handle, null);
        }
        
        /// <summary>
        /// The asynchronous form returns the same four-slot Results array through the event, so
        /// handlers read JobId, JobName and JobState from slots 1 to 3.
        /// </summary>
        public void GetFirstReportingJobNameAsync(int Handle, object userState) {
            if ((this.GetFirstReportingJobNameOperationCompleted == null)) {
                this.GetFirstReportingJobNameOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetFirstReportingJobNameOperationCompleted);
            }
            this.InvokeAsync("GetFirstReportingJobName", new object[] {
                        Handle}, this.GetFirstReportingJobNameOperationCompleted, userState);
        }
        
        private void OnGetFirstReportingJobNameOperationCompleted(object arg) {
            if ((this.GetFirstReportingJobNameCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetFirstReportingJobNameCompleted(this, new GetFirstReportingJobNameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetNextReportingJobName", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetNextReportingJobName(int Handle, out int JobId, out string JobName, out int JobState) {
            // The request carries only Handle and no position, so stepping through the job list
            // depends on state the service keeps between calls; GetFirstReportingJobName starts
            // the walk and this call continues it.
            object[] results = this.Invoke("GetNextReportingJobName", new object[] {
                        Handle});
            JobId = ((int)(results[1]));
            JobName = ((string)(results[2]));
            JobState = ((int)(results[3]));
            // The proxy does not decide when the list is exhausted; any end-of-list signal can
            // only come through this Result or the out values.
            return ((int)(results[0]));
        }
        
        public void GetNextReportingJobNameAsync(int Handle) {
            this.GetNextReportingJobNameAsync(Handle, null);
        }
        
        /// <summary>
        /// Starting this asynchronously while another First or Next call is pending gives no
        /// ordering guarantee between the two replies, since each completes on its own.
        /// </summary>
        public void GetNextReportingJobNameAsync(int Handle, object userState) {
            if ((this.GetNextReportingJobNameOperationCompleted == null)) {
                this.GetNextReportingJobNameOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetNextReportingJobNameOperationCompleted);
            }
            this.InvokeAsync("GetNextReportingJobName", new object[] {
                        Handle}, this.GetNextReportingJobNameOperationCompleted, userState);
        }
        
        private void OnGetNextReportingJobNameOperationCompleted(object arg) {
            if ((this.GetNextReportingJobNameCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetNextReportingJobNameCompleted(this, new GetNextReportingJobNameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#LoadReportingJob", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int LoadReportingJob(int Handle, string JobName, out int JobHandle) {
            // The job is looked up by name; the handle in slot 1 is the JobHandle taken by
            // GetReportingJobProperties, SetReportingJobProperties, SaveReportingJob and
            // SetReportingJobState.
            object[] results = this.Invoke("LoadReportingJob", new object[] {
                        Handle,
                        JobName});
            JobHandle = ((int)(results[1]));
            return ((int)(results[0]));
        }
        
        public void LoadReportingJobAsync(int Handle, string JobName) {
            this.LoadReportingJobAsync(Handle, JobName, null);
        }
        
        /// <summary>
        /// The job handle is only known once the Completed event fires, so calls needing JobHandle
        /// must wait for it.
        /// </summary>
        public void LoadReportingJobAsync(int Handle, string JobName, object userState) {
            if ((this.LoadReportingJobOperationCompleted == null)) {
                this.LoadReportingJobOperationCompleted = new System.Threading.SendOrPostCallback(this.OnLoadReportingJobOperationCompleted);
            }
            this.InvokeAsync("LoadReportingJob", new object[] {
                        Handle,
                        JobName}, this.LoadReportingJobOperationCompleted, userState);
        }
        
        private void OnLoadReportingJobOperationCompleted(object arg) {
            if ((this.LoadReportingJobCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.LoadReportingJobCompleted(this, new LoadReportingJobCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#LoadReportingJobByID", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int LoadReportingJobByID(int Handle, int JobId, out string JobName, out int JobHandle) {
            // Loads by JobId, the kind of value GetFirstReportingJobName and
            // GetNextReportingJobName return, instead of by name.
            object[] results = this.Invoke("LoadReportingJobByID", new object[] {
                        Handle,
                        JobId});
            // The reply order here is JobName in slot 1 and JobHandle in slot 2, whereas
            // LoadReportingJob has JobHandle in slot 1, so the two loaders read the handle from
            // different slots.
            JobName = ((string)(results[1]));
            JobHandle = ((int)(results[2]));
            return ((int)(results[0]));
        }
        
        public void LoadReportingJobByIDAsync(int Handle, int JobId) {
            this.LoadReportingJobByIDAsync(Handle, JobId, null);
        }
        
        /// <summary>
        /// The typed args for this call see JobName at slot 1 and JobHandle at slot 2, the same
        /// order as the blocking form.
        /// </summary>
        public void LoadReportingJobByIDAsync(int Handle, int JobId, object userState) {
            if ((this.LoadReportingJobByIDOperationCompleted == null)) {
                this.LoadReportingJobByIDOperationCompleted = new System.Threading.SendOrPostCallback(this.OnLoadReportingJobByIDOperationCompleted);
            }
            this.InvokeAsync("LoadReportingJobByID", new object[] {
                        Handle,
                        JobId}, this.LoadReportingJobByIDOperationCompleted, userState);
        }
        
        private void OnLoadReportingJobByIDOperationCompleted(object arg) {
            if ((this.LoadReportingJobByIDCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.LoadReportingJobByIDCompleted(this, new LoadReportingJobByIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetReportingJobProperties", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetReportingJobProperties(int Handle, int JobHandle, out string ReportingJobInfoXml) {
            // JobHandle comes from LoadReportingJob or LoadReportingJobByID; the properties return
            // as one XML string in slot 1.
            object[] results = this.Invoke("GetReportingJobProperties", new object[] {
                        Handle,
                        JobHandle});
            // The XML is returned as received; the proxy neither parses nor checks it.
            ReportingJobInfoXml = ((string)(results[1]));
            return ((int)(results[0]));
        }
        
        public void GetReportingJobPropertiesAsync(int Handle, int JobHandle) {
            this.GetReportingJobPropertiesAsync(Handle, JobHandle, null);
        }
        
        public void GetReportingJobPropertiesAsync(int Handle, int JobHandle, object userState) {
            if ((this.GetReportingJobPropertiesOperationCompleted == null)) {
                this.GetReportingJobPropertiesOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetReportingJobPropertiesOperationCompleted);
            }
            this.InvokeAsync("GetReportingJobProperties", new object[] {
                        Handle,
                        JobHandle}, this.GetReportingJobPropertiesOperationCompleted, userState);
        }
        
        private void OnGetReportingJobPropertiesOperationCompleted(object arg) {
            if ((this.GetReportingJobPropertiesCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetReportingJobPropertiesCompleted(this, new GetReportingJobPropertiesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#SetReportingJobProperties", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int SetReportingJobProperties(int Handle, int JobHandle, int PropertyKey, string ReportingJobInfoXml) {
            // PropertyKey goes out between JobHandle and the XML; both are ints next to each
            // other, so their order in this array must stay exactly as the parameters.
            object[] results = this.Invoke("SetReportingJobProperties", new object[] {
                        Handle,
                        JobHandle,
                        PropertyKey,
                        ReportingJobInfoXml});
            // Only the Result comes back; there is no echo of the properties written.
            return ((int)(results[0]));
        }
        
        public void SetReportingJobPropertiesAsync(int Handle, int JobHandle, int PropertyKey, string ReportingJobInfoXml) {
            this.SetReportingJobPropertiesAsync(Handle, JobHandle, PropertyKey, ReportingJobInfoXml, null);
        }
        
        /// <summary>
        /// The XML string is passed by reference into the argument array, so it is read when the
        /// request is serialized rather than copied at this call.
        /// </summary>
        public void SetReportingJobPropertiesAsync(int Handle, int JobHandle, int PropertyKey, string ReportingJobInfoXml, object userState) {
            if ((this.SetReportingJobPropertiesOperationCompleted == null)) {
                this.SetReportingJobPropertiesOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSetReportingJobPropertiesOperationCompleted);
            }
            this.InvokeAsync("SetReportingJobProperties", new object[] {
                        Handle,
                        JobHandle,
                        PropertyKey,
                        ReportingJobInfoXml}, this.SetReportingJobPropertiesOperationCompleted, userState);
        }
        
        private void OnSetReportingJobPropertiesOperationCompleted(object arg) {
            if ((this.SetReportingJobPropertiesCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SetReportingJobPropertiesCompleted(this, new SetReportingJobPropertiesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#SaveReportingJob", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int SaveReportingJob(int Handle, string JobName, int JobHandle) {
            // Arguments go out as Handle, JobName, JobHandle; the name precedes the handle here,
            // unlike the property calls where JobHandle directly follows Handle.
            object[] results = this.Invoke("SaveReportingJob", new object[] {
                        Handle,
                        JobName,
                        JobHandle});
            return ((int)(results[0]));
        }
        
        public void SaveReportingJobAsync(int Handle, string JobName, int JobHandle) {
            this.SaveReportingJobAsync(Handle, JobName, JobHandle, null);
        }
        
        /// <summary>
        /// A save started asynchronously reports its Result only through SaveReportingJobCompleted.
        /// </summary>
        public void SaveReportingJobAsync(int Handle, string JobName, int JobHandle, object userState) {
            if ((this.SaveReportingJobOperationCompleted == null)) {
                this.SaveReportingJobOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSaveReportingJobOperationCompleted);
            }
            this.InvokeAsync("SaveReportingJob", new object[] {
                        Handle,
                        JobName,
                        JobHandle}, this.SaveReportingJobOperationCompleted, userState);
        }
        
        private void OnSaveReportingJobOperationCompleted(object arg) {
            if ((this.SaveReportingJobCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SaveReportingJobCompleted(this, new SaveReportingJobCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#SetReportingJobState", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int SetReportingJobState(int Handle, int JobHandle, int JobState) {
            // JobState is sent as a raw int after JobHandle; the proxy does not check its range.
            object[] results = this.Invoke("SetReportingJobState", new object[] {
                        Handle,
                        JobHandle,
                        JobState});
            return ((int)(results[0]));
        }
        
        public void SetReportingJobStateAsync(int Handle, int JobHandle, int JobState) {
            this.SetReportingJobStateAsync(Handle, JobHandle, JobState, null);
        }
        
        /// <summary>
        /// Several state changes started together complete independently, so their order on the
        /// service is not fixed by the order of these calls.
        /// </summary>
        public void SetReportingJobStateAsync(int Handle, int JobHandle, int JobState, object userState) {
            if ((this.SetReportingJobStateOperationCompleted == null)) {
                this.SetReportingJobStateOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSetReportingJobStateOperationCompleted);
            }
            this.InvokeAsync("SetReportingJobState", new object[] {
                        Handle,
                        JobHandle,
                        JobState}, this.SetReportingJobStateOperationCompleted, userState);
        }
        
        private void OnSetReportingJobStateOperationCompleted(object arg) {
            if ((this.SetReportingJobStateCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SetReportingJobStateCompleted(this, new SetReportingJobStateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#DeleteReportingJobByID", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int DeleteReportingJobByID(int Handle, int JobId) {
            // Identifies the job by JobId rather than by a loaded JobHandle, so no load is needed
            // before this call.
            object[] results = this.Invoke("DeleteReportingJobByID", new object[] {
                        Handle,
                        JobId});
            return ((int)(results[0]));
        }
        
        public void DeleteReportingJobByIDAsync(int Handle, int JobId) {
            this.DeleteReportingJobByIDAsync(Handle, JobId, null);
        }
        
        /// <summary>
        /// Passing the JobId as userState is one way to let a handler know which job a completion
        /// belongs to.
        /// </summary>
        public void DeleteReportingJobByIDAsync(int Handle, int JobId, object userState) {
            if ((this.DeleteReportingJobByIDOperationCompleted == null)) {
                this.DeleteReportingJobByIDOperationCompleted = new System.Threading.SendOrPostCallback(this.OnDeleteReportingJobByIDOperationCompleted);
            }
            this.InvokeAsync("DeleteReportingJobByID", new object[] {
                        Handle,
                        JobId}, this.DeleteReportingJobByIDOperationCompleted, userState);
        }
        
        private void OnDeleteReportingJobByIDOperationCompleted(object arg) {
            if ((this.DeleteReportingJobByIDCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.DeleteReportingJobByIDCompleted(this, new DeleteReportingJobByIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetProcessManagerTree", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetProcessManagerTree(int Handle, int TreeType, string StartNodeGuid, int MaxNodeLevel, out string TreeAsJson) {
            // TreeType, StartNodeGuid and MaxNodeLevel are sent as given; the proxy does not check
            // the GUID text or the level value.
            object[] results = this.Invoke("GetProcessManagerTree", new object[] {
                        Handle,
                        TreeType,
                        StartNodeGuid,
                        MaxNodeLevel});
            // The tree comes back in slot 1 as a single string; the proxy does not parse it.
            TreeAsJson = ((string)(results[1]));
            return ((int)(results[0]));
        }
        
        public void GetProcessManagerTreeAsync(int Handle, int TreeType, string StartNodeGuid, int MaxNodeLevel) {
            this.GetProcessManagerTreeAsync(Handle, TreeType, StartNodeGuid, MaxNodeLevel, null);
        }
        
        /// <summary>
        /// The asynchronous form sends the same four arguments in the same order as the blocking
        /// GetProcessManagerTree.
        /// </summary>
        public void GetProcessManagerTreeAsync(int Handle, int TreeType, string StartNodeGuid, int MaxNodeLevel, object userState) {
            if ((this.GetProcessManagerTreeOperationCompleted == null)) {
                this.GetProcessManagerTreeOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetProcessManagerTreeOperationCompleted);
            }
            this.InvokeAsync("GetProcessManagerTree", new object[] {
                        Handle,
                        TreeType,
                        StartNodeGuid,
                        MaxNodeLevel}, this.GetProcessManagerTreeOperationCompleted, userState);
        }
        
        private void OnGetProcessManagerTreeOperationCompleted(object arg) {
            if ((this.GetProcessManagerTreeCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetProcessManagerTreeCompleted(this, new GetProcessManagerTreeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetNodeBenchmark", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetNodeBenchmark(int Handle, int GraphicKey, int GraphicSubKey, int BenchmModule, int BenchmEvalStrat, string NodeId, bool DivBySubNodes, int TimeUnit, System.DateTime DateTimeStart, System.DateTime DateTimeEnd, int PartSumField, int Width, int Height, int OutputFormat, out string GraphicStr, out string GrafiktransferInfo) {
            // Fourteen arguments go out positionally in exactly the parameter order; most are int,
            // so moving two of them would still compile yet send wrong values. DateTimeStart and
            // DateTimeEnd are written as SOAP dateTime values, so their DateTimeKind decides
            // whether a time-zone offset appears in the message.
            object[] results = this.Invoke("GetNodeBenchmark", new object[] {
                        Handle,
                        GraphicKey,
                        GraphicSubKey,
                        BenchmModule,
                        BenchmEvalStrat,
                        NodeId,
                        DivBySubNodes,
                        TimeUnit,
                        DateTimeStart,
                        DateTimeEnd,
                        PartSumField,
                        Width,
                        Height,
                        OutputFormat});
            // GraphicStr arrives in slot 1 and GrafiktransferInfo in slot 2, both as strings; the
            // proxy applies no decoding to either.
            GraphicStr = ((string)(results[1]));
            GrafiktransferInfo = ((string)(results[2]));
            // The Result is read last but comes from slot 0, the first element of the reply.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Forwards all fourteen arguments unchanged with a null userState.
        /// </summary>
        public void GetNodeBenchmarkAsync(int Handle, int GraphicKey, int GraphicSubKey, int BenchmModule, int BenchmEvalStrat, string NodeId, bool DivBySubNodes, int TimeUnit, System.DateTime DateTimeStart, System.DateTime DateTimeEnd, int PartSumField, int Width, int Height, int OutputFormat) {
            this.GetNodeBenchmarkAsync(Handle, GraphicKey, GraphicSubKey, BenchmModule, BenchmEvalStrat, NodeId, DivBySubNodes, TimeUnit, DateTimeStart, DateTimeEnd, PartSumField, Width, Height, OutputFormat, null);
        }
        
        public void GetNodeBenchmarkAsync(int Handle, int GraphicKey, int GraphicSubKey, int BenchmModule, int BenchmEvalStrat, string NodeId, bool DivBySubNodes, int TimeUnit, System.DateTime DateTimeStart, System.DateTime DateTimeEnd, int PartSumField, int Width, int Height, int OutputFormat, object userState) {
            if ((this.GetNodeBenchmarkOperationCompleted == null)) {
                this.GetNodeBenchmarkOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetNodeBenchmarkOperationCompleted);
            }
            // This array repeats the same fourteen values in the same order as the blocking call;
            // a change to one list has to be made in the other as well.
            this.InvokeAsync("GetNodeBenchmark", new object[] {
                        Handle,
                        GraphicKey,
                        GraphicSubKey,
                        BenchmModule,
                        BenchmEvalStrat,
                        NodeId,
                        DivBySubNodes,
                        TimeUnit,
                        DateTimeStart,
                        DateTimeEnd,
                        PartSumField,
                        Width,
                        Height,
                        OutputFormat}, this.GetNodeBenchmarkOperationCompleted, userState);
        }
        
        private void OnGetNodeBenchmarkOperationCompleted(object arg) {
            if ((this.GetNodeBenchmarkCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The typed args receive the three-slot Results array, so an event handler finds
                // GraphicStr and GrafiktransferInfo at the same indexes as the blocking
                // GetNodeBenchmark.
                this.GetNodeBenchmarkCompleted(this, new GetNodeBenchmarkCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
    }
}
