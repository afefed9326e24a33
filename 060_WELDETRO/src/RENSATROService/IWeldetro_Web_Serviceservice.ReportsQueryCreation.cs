/*
 * Wraps remote SOAP RPC operations that list reports, evaluation strategies and query names, and
 * that create, load and filter queries. Each operation has a blocking method and an event-based
 * asynchronous pair. The blocking methods pack their inputs into an object array for the inherited
 * Invoke and then unpack the returned array by position into the int status and the out or ref
 * parameters. The asynchronous methods create one SendOrPostCallback per operation on first use
 * and start the call with InvokeAsync; on completion the generic InvokeCompletedEventArgs is
 * turned into operation-specific args and raised through that operation's event. Every request
 * sends the int Handle first, and the QueryHandle returned by the load and create methods matches
 * by name the QueryHandle the filter methods take.
 */
namespace WELDETRO.RENSATROService {
    using System.Xml.Serialization;
    using System.Web.Services.Protocols;
    using System.Web.Services;
    
    
    public partial class IQdas_Web_Serviceservice : System.Web.Services.Protocols.SoapHttpClientProtocol {

        /// <summary>
        /// Runs when an asynchronous GetGraphicNameExt call finishes, with arg being the
        /// InvokeCompletedEventArgs built by InvokeAsync. If nothing is subscribed, the outcome is
        /// dropped silently, including any error. Otherwise Results, Error, Cancelled and UserState
        /// go into the typed args so handlers can read the decoded outputs or the failure.
        /// </summary>
        private void OnGetGraphicNameExtOperationCompleted(object arg) {
            if ((this.GetGraphicNameExtCompleted != null)) {
                // The cast is needed because SendOrPostCallback only delivers an object;
                // InvokeAsync always hands this callback its completion args.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetGraphicNameExtCompleted(this, new GetGraphicNameExtCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// The SOAPAction and the request and response namespaces must match what the service
        /// expects. In RPC style the parameter names act as element names in the message, so
        /// renaming Handle or any out parameter changes what goes over the wire. The return value
        /// travels in an element named Result.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetFirstReport", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetFirstReport(int Handle, out int Report_Nr, out string Report_Name, out string Report_Filename) {
            // Invoke looks up this method's metadata by the string name, so the string has to
            // equal the C# method name. Only Handle is sent; the three out values come back in the
            // response. If the call fails, Invoke throws and the caller never sees the out
            // parameters.
            object[] results = this.Invoke("GetFirstReport", new object[] {
                        Handle});
            // The response array holds the return value at index 0 and then the out parameters in
            // declaration order, giving Report_Nr at 1, Report_Name at 2 and Report_Filename at 3.
            // Reordering the parameters without changing these indices would swap values or fail
            // the casts.
            Report_Nr = ((int)(results[1]));
            Report_Name = ((string)(results[2]));
            Report_Filename = ((string)(results[3]));
            // The int status is read last but sits at index 0 of the array.
            return ((int)(results[0]));
        }

        /// <summary>
        /// Passing a null userState means completed handlers get no state object to tell this call
        /// apart from other pending GetFirstReport calls.
        /// </summary>
        public void GetFirstReportAsync(int Handle) {
            this.GetFirstReportAsync(Handle, null);
        }

        /// <summary>
        /// userState is passed through InvokeAsync and comes back as UserState in the completed
        /// event args.
        /// </summary>
        public void GetFirstReportAsync(int Handle, object userState) {
            // The callback is built only on the first asynchronous call and then reused, so every
            // GetFirstReport completion goes through OnGetFirstReportOperationCompleted.
            if ((this.GetFirstReportOperationCompleted == null)) {
                this.GetFirstReportOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetFirstReportOperationCompleted);
            }
            // InvokeAsync returns at once. The outputs and any exception arrive only through
            // GetFirstReportCompleted, never through this method.
            this.InvokeAsync("GetFirstReport", new object[] {
                        Handle}, this.GetFirstReportOperationCompleted, userState);
        }

        /// <summary>
        /// Handlers get the whole Results array, so the status and the report number, name and
        /// filename sit at the same indices the blocking call reads.
        /// </summary>
        private void OnGetFirstReportOperationCompleted(object arg) {
            if ((this.GetFirstReportCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetFirstReportCompleted(this, new GetFirstReportCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// Uses the same wire layout as GetFirstReport. The request carries only Handle, so this
        /// client records nothing about which report was last returned. Successive calls with the
        /// same Handle can differ only through what the service keeps for that handle.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetNextReport", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetNextReport(int Handle, out int Report_Nr, out string Report_Name, out string Report_Filename) {
            // Same single input as GetFirstReport. A failure surfaces as an exception from Invoke,
            // not as a status value.
            object[] results = this.Invoke("GetNextReport", new object[] {
                        Handle});
            // Indices match GetFirstReport: number at 1, name at 2, filename at 3.
            Report_Nr = ((int)(results[1]));
            Report_Name = ((string)(results[2]));
            Report_Filename = ((string)(results[3]));
            return ((int)(results[0]));
        }

        public void GetNextReportAsync(int Handle) {
            this.GetNextReportAsync(Handle, null);
        }

        /// <summary>
        /// Follows the same lazy-callback pattern. The result, including the report number, is
        /// available only in GetNextReportCompleted.
        /// </summary>
        public void GetNextReportAsync(int Handle, object userState) {
            if ((this.GetNextReportOperationCompleted == null)) {
                this.GetNextReportOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetNextReportOperationCompleted);
            }
            this.InvokeAsync("GetNextReport", new object[] {
                        Handle}, this.GetNextReportOperationCompleted, userState);
        }

        /// <summary>
        /// Without a subscriber the step's outcome is lost, and nothing is returned to the caller
        /// that started the call.
        /// </summary>
        private void OnGetNextReportOperationCompleted(object arg) {
            if ((this.GetNextReportCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetNextReportCompleted(this, new GetNextReportCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// Looks a report up directly by Report_Nr instead of stepping through a list. The number
        /// can be one that GetFirstReport or GetNextReport returned earlier.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetReportName", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetReportName(int Handle, int Report_Nr, out string Report_Name, out string Report_Filename) {
            // Report_Nr is an input here, so it goes into the request array after Handle.
            object[] results = this.Invoke("GetReportName", new object[] {
                        Handle,
                        Report_Nr});
            // Outputs start at index 1 with Report_Name because inputs never appear in the results
            // array. Only the return value and the out parameters do.
            Report_Name = ((string)(results[1]));
            Report_Filename = ((string)(results[2]));
            return ((int)(results[0]));
        }

        public void GetReportNameAsync(int Handle, int Report_Nr) {
            this.GetReportNameAsync(Handle, Report_Nr, null);
        }

        /// <summary>
        /// Both Handle and Report_Nr are needed again in the async form, in the same order as in
        /// the request array.
        /// </summary>
        public void GetReportNameAsync(int Handle, int Report_Nr, object userState) {
            if ((this.GetReportNameOperationCompleted == null)) {
                this.GetReportNameOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetReportNameOperationCompleted);
            }
            this.InvokeAsync("GetReportName", new object[] {
                        Handle,
                        Report_Nr}, this.GetReportNameOperationCompleted, userState);
        }

        /// <summary>
        /// The typed args receive Results in which index 1 is the name and index 2 is the filename,
        /// one position earlier than in the enumeration calls.
        /// </summary>
        private void OnGetReportNameOperationCompleted(object arg) {
            if ((this.GetReportNameCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetReportNameCompleted(this, new GetReportNameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// Goes the other way from GetReportName: a filename is sent as a string and the matching
        /// name comes back.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#ReportFileName2Name", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int ReportFileName2Name(int Handle, string Report_FileName, out string Report_Name) {
            // The filename is sent as an ordinary string parameter after Handle. The order of the
            // array elements must follow the signature.
            object[] results = this.Invoke("ReportFileName2Name", new object[] {
                        Handle,
                        Report_FileName});
            // Report_Name is the only out value, at index 1. Index 0 stays the status.
            Report_Name = ((string)(results[1]));
            return ((int)(results[0]));
        }

        public void ReportFileName2NameAsync(int Handle, string Report_FileName) {
            this.ReportFileName2NameAsync(Handle, Report_FileName, null);
        }

        /// <summary>
        /// userState is handed back unchanged as UserState so callers can match a completed lookup
        /// to the filename they asked about.
        /// </summary>
        public void ReportFileName2NameAsync(int Handle, string Report_FileName, object userState) {
            if ((this.ReportFileName2NameOperationCompleted == null)) {
                this.ReportFileName2NameOperationCompleted = new System.Threading.SendOrPostCallback(this.OnReportFileName2NameOperationCompleted);
            }
            this.InvokeAsync("ReportFileName2Name", new object[] {
                        Handle,
                        Report_FileName}, this.ReportFileName2NameOperationCompleted, userState);
        }

        private void OnReportFileName2NameOperationCompleted(object arg) {
            if ((this.ReportFileName2NameCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ReportFileName2NameCompleted(this, new ReportFileName2NameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// Starts a first/next pair over evaluation strategies. Modul and Study are sent as plain
        /// ints, and GetNextEvaluationStrategy takes the same three inputs, so a loop passes the
        /// same Modul and Study values to both.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetFirstEvaluationStrategy", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetFirstEvaluationStrategy(int Handle, int Modul, int Study, out int StratNr, out string StratName) {
            // All three inputs go into the request in signature order: Handle, Modul, Study.
            object[] results = this.Invoke("GetFirstEvaluationStrategy", new object[] {
                        Handle,
                        Modul,
                        Study});
            // StratNr is at index 1 and StratName at 2, after the status at 0.
            StratNr = ((int)(results[1]));
            StratName = ((string)(results[2]));
            return ((int)(results[0]));
        }

        public void GetFirstEvaluationStrategyAsync(int Handle, int Modul, int Study) {
            this.GetFirstEvaluationStrategyAsync(Handle, Modul, Study, null);
        }

        /// <summary>
        /// The callback field is shared by every GetFirstEvaluationStrategy call on this instance
        /// and is created only once.
        /// </summary>
        public void GetFirstEvaluationStrategyAsync(int Handle, int Modul, int Study, object userState) {
            if ((this.GetFirstEvaluationStrategyOperationCompleted == null)) {
                this.GetFirstEvaluationStrategyOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetFirstEvaluationStrategyOperationCompleted);
            }
            this.InvokeAsync("GetFirstEvaluationStrategy", new object[] {
                        Handle,
                        Modul,
                        Study}, this.GetFirstEvaluationStrategyOperationCompleted, userState);
        }

        /// <summary>
        /// Raises GetFirstEvaluationStrategyCompleted with Results holding the status, strategy
        /// number and strategy name.
        /// </summary>
        private void OnGetFirstEvaluationStrategyOperationCompleted(object arg) {
            if ((this.GetFirstEvaluationStrategyCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetFirstEvaluationStrategyCompleted(this, new GetFirstEvaluationStrategyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// Same inputs and output layout as GetFirstEvaluationStrategy. Beyond Modul and Study,
        /// nothing in the request says where the previous call stopped.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetNextEvaluationStrategy", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetNextEvaluationStrategy(int Handle, int Modul, int Study, out int StratNr, out string StratName) {
            // Sends Handle, Modul and Study in the same order as the first-step call.
            object[] results = this.Invoke("GetNextEvaluationStrategy", new object[] {
                        Handle,
                        Modul,
                        Study});
            // The output indices are identical to those of the first-step call, so code reading
            // either can share index handling.
            StratNr = ((int)(results[1]));
            StratName = ((string)(results[2]));
            return ((int)(results[0]));
        }

        public void GetNextEvaluationStrategyAsync(int Handle, int Modul, int Study) {
            this.GetNextEvaluationStrategyAsync(Handle, Modul, Study, null);
        }

        /// <summary>
        /// Overlapping calls can be told apart in the completed event only through userState,
        /// because the inputs are not echoed back.
        /// </summary>
        public void GetNextEvaluationStrategyAsync(int Handle, int Modul, int Study, object userState) {
            if ((this.GetNextEvaluationStrategyOperationCompleted == null)) {
                this.GetNextEvaluationStrategyOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetNextEvaluationStrategyOperationCompleted);
            }
            this.InvokeAsync("GetNextEvaluationStrategy", new object[] {
                        Handle,
                        Modul,
                        Study}, this.GetNextEvaluationStrategyOperationCompleted, userState);
        }

        private void OnGetNextEvaluationStrategyOperationCompleted(object arg) {
            if ((this.GetNextEvaluationStrategyCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetNextEvaluationStrategyCompleted(this, new GetNextEvaluationStrategyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// Takes Modul but no Study, and returns a single strategy number and name rather than
        /// stepping through a list.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetDefaultEvaluationStrategy", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetDefaultEvaluationStrategy(int Handle, int Modul, out int StratNr, out string StratName) {
            // Only Handle and Modul are sent; a Study value is not part of this request.
            object[] results = this.Invoke("GetDefaultEvaluationStrategy", new object[] {
                        Handle,
                        Modul});
            // StratNr comes from index 1 and StratName from index 2, the same layout as the
            // enumeration calls.
            StratNr = ((int)(results[1]));
            StratName = ((string)(results[2]));
            return ((int)(results[0]));
        }

        public void GetDefaultEvaluationStrategyAsync(int Handle, int Modul) {
            this.GetDefaultEvaluationStrategyAsync(Handle, Modul, null);
        }

        /// <summary>
        /// userState travels with the call and returns as UserState on
        /// GetDefaultEvaluationStrategyCompleted.
        /// </summary>
        public void GetDefaultEvaluationStrategyAsync(int Handle, int Modul, object userState) {
            if ((this.GetDefaultEvaluationStrategyOperationCompleted == null)) {
                this.GetDefaultEvaluationStrategyOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetDefaultEvaluationStrategyOperationCompleted);
            }
            this.InvokeAsync("GetDefaultEvaluationStrategy", new object[] {
                        Handle,
                        Modul}, this.GetDefaultEvaluationStrategyOperationCompleted, userState);
        }

        private void OnGetDefaultEvaluationStrategyOperationCompleted(object arg) {
            if ((this.GetDefaultEvaluationStrategyCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetDefaultEvaluationStrategyCompleted(this, new GetDefaultEvaluationStrategyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// Starts listing query names; the only output is the name at index 1.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetFirstQueryName", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetFirstQueryName(int Handle, out string QueryName) {
            // Only Handle is sent, so the first name depends on nothing else in the request.
            object[] results = this.Invoke("GetFirstQueryName", new object[] {
                        Handle});
            QueryName = ((string)(results[1]));
            return ((int)(results[0]));
        }

        public void GetFirstQueryNameAsync(int Handle) {
            this.GetFirstQueryNameAsync(Handle, null);
        }

        /// <summary>
        /// The async start follows the same lazy-callback pattern; the name is delivered only
        /// through GetFirstQueryNameCompleted.
        /// </summary>
        public void GetFirstQueryNameAsync(int Handle, object userState) {
            if ((this.GetFirstQueryNameOperationCompleted == null)) {
                this.GetFirstQueryNameOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetFirstQueryNameOperationCompleted);
            }
            this.InvokeAsync("GetFirstQueryName", new object[] {
                        Handle}, this.GetFirstQueryNameOperationCompleted, userState);
        }

        private void OnGetFirstQueryNameOperationCompleted(object arg) {
            if ((this.GetFirstQueryNameCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetFirstQueryNameCompleted(this, new GetFirstQueryNameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// Unlike the other next-step calls, QueryName is ref. The caller's current name is sent,
        /// and the reply then overwrites the same variable. For example, a variable holding the
        /// name from GetFirstQueryName is sent and afterwards holds whatever the service returned
        /// at index 1.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetNextQueryName", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetNextQueryName(int Handle, ref string QueryName) {
            // The ref value is both an input in this array and an output in results.
            object[] results = this.Invoke("GetNextQueryName", new object[] {
                        Handle,
                        QueryName});
            // Assigning here replaces the caller's value. If Invoke threw earlier, the caller's
            // variable keeps its old value.
            QueryName = ((string)(results[1]));
            return ((int)(results[0]));
        }

        /// <summary>
        /// The async form takes QueryName by value. The new name arrives only in the completed
        /// event args, and no caller variable is updated.
        /// </summary>
        public void GetNextQueryNameAsync(int Handle, string QueryName) {
            this.GetNextQueryNameAsync(Handle, QueryName, null);
        }

        public void GetNextQueryNameAsync(int Handle, string QueryName, object userState) {
            if ((this.GetNextQueryNameOperationCompleted == null)) {
                this.GetNextQueryNameOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetNextQueryNameOperationCompleted);
            }
            // The current name is sent after Handle, matching the request order of the blocking
            // call.
            this.InvokeAsync("GetNextQueryName", new object[] {
                        Handle,
                        QueryName}, this.GetNextQueryNameOperationCompleted, userState);
        }

        private void OnGetNextQueryNameOperationCompleted(object arg) {
            if ((this.GetNextQueryNameCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetNextQueryNameCompleted(this, new GetNextQueryNameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// Loads a query by name and returns a QueryHandle. That int is the value the filter
        /// methods take as QueryHandle.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#LoadQuery", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int LoadQuery(int Handle, string QueryName, out int QueryHandle) {
            // QueryName is sent as an ordinary string after Handle.
            object[] results = this.Invoke("LoadQuery", new object[] {
                        Handle,
                        QueryName});
            // The new QueryHandle is at index 1; the status at index 0 is returned separately, so
            // callers get both.
            QueryHandle = ((int)(results[1]));
            return ((int)(results[0]));
        }

        public void LoadQueryAsync(int Handle, string QueryName) {
            this.LoadQueryAsync(Handle, QueryName, null);
        }

        /// <summary>
        /// The QueryHandle is available only in LoadQueryCompleted, so filter calls for this query
        /// have to wait until that event fires.
        /// </summary>
        public void LoadQueryAsync(int Handle, string QueryName, object userState) {
            if ((this.LoadQueryOperationCompleted == null)) {
                this.LoadQueryOperationCompleted = new System.Threading.SendOrPostCallback(this.OnLoadQueryOperationCompleted);
            }
            this.InvokeAsync("LoadQuery", new object[] {
                        Handle,
                        QueryName}, this.LoadQueryOperationCompleted, userState);
        }

        private void OnLoadQueryOperationCompleted(object arg) {
            if ((this.LoadQueryCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.LoadQueryCompleted(this, new LoadQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// Works like LoadQuery but also returns Part_Char_List as a single string, which this
        /// method passes through without interpreting.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#LoadQueryExt", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int LoadQueryExt(int Handle, string QueryName, out int QueryHandle, out string Part_Char_List) {
            object[] results = this.Invoke("LoadQueryExt", new object[] {
                        Handle,
                        QueryName});
            // QueryHandle is at index 1 and Part_Char_List at 2, in declaration order of the out
            // parameters.
            QueryHandle = ((int)(results[1]));
            Part_Char_List = ((string)(results[2]));
            return ((int)(results[0]));
        }

        public void LoadQueryExtAsync(int Handle, string QueryName) {
            this.LoadQueryExtAsync(Handle, QueryName, null);
        }

        /// <summary>
        /// Same two inputs as LoadQuery. Only the event args differ, carrying the extra list
        /// string.
        /// </summary>
        public void LoadQueryExtAsync(int Handle, string QueryName, object userState) {
            if ((this.LoadQueryExtOperationCompleted == null)) {
                this.LoadQueryExtOperationCompleted = new System.Threading.SendOrPostCallback(this.OnLoadQueryExtOperationCompleted);
            }
            this.InvokeAsync("LoadQueryExt", new object[] {
                        Handle,
                        QueryName}, this.LoadQueryExtOperationCompleted, userState);
        }

        private void OnLoadQueryExtOperationCompleted(object arg) {
            if ((this.LoadQueryExtCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.LoadQueryExtCompleted(this, new LoadQueryExtCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// Adds the DefaultOptions and DefaultSort flags, sent after QueryName in that order.
        /// Swapping the two arguments at a call site would silently exchange their meaning, since
        /// both are bool.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#LoadQueryExt2", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int LoadQueryExt2(int Handle, string QueryName, bool DefaultOptions, bool DefaultSort, out int QueryHandle, out string Part_Char_List) {
            // The array order must mirror the signature, because RPC encoding matches parts by
            // position and name.
            object[] results = this.Invoke("LoadQueryExt2", new object[] {
                        Handle,
                        QueryName,
                        DefaultOptions,
                        DefaultSort});
            // Outputs sit at the same indices as in LoadQueryExt, so result handling can be
            // shared.
            QueryHandle = ((int)(results[1]));
            Part_Char_List = ((string)(results[2]));
            return ((int)(results[0]));
        }

        public void LoadQueryExt2Async(int Handle, string QueryName, bool DefaultOptions, bool DefaultSort) {
            this.LoadQueryExt2Async(Handle, QueryName, DefaultOptions, DefaultSort, null);
        }

        /// <summary>
        /// All four inputs are repeated in the async request in the same order as the blocking
        /// call.
        /// </summary>
        public void LoadQueryExt2Async(int Handle, string QueryName, bool DefaultOptions, bool DefaultSort, object userState) {
            if ((this.LoadQueryExt2OperationCompleted == null)) {
                this.LoadQueryExt2OperationCompleted = new System.Threading.SendOrPostCallback(this.OnLoadQueryExt2OperationCompleted);
            }
            this.InvokeAsync("LoadQueryExt2", new object[] {
                        Handle,
                        QueryName,
                        DefaultOptions,
                        DefaultSort}, this.LoadQueryExt2OperationCompleted, userState);
        }

        private void OnLoadQueryExt2OperationCompleted(object arg) {
            if ((this.LoadQueryExt2Completed != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.LoadQueryExt2Completed(this, new LoadQueryExt2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// Creates a query from Handle alone and returns its QueryHandle at index 1.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#CreateQuery", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int CreateQuery(int Handle, out int QueryHandle) {
            // No name is sent, unlike the load methods.
            object[] results = this.Invoke("CreateQuery", new object[] {
                        Handle});
            QueryHandle = ((int)(results[1]));
            return ((int)(results[0]));
        }

        public void CreateQueryAsync(int Handle) {
            this.CreateQueryAsync(Handle, null);
        }

        /// <summary>
        /// The new QueryHandle is available only after CreateQueryCompleted fires.
        /// </summary>
        public void CreateQueryAsync(int Handle, object userState) {
            if ((this.CreateQueryOperationCompleted == null)) {
                this.CreateQueryOperationCompleted = new System.Threading.SendOrPostCallback(this.OnCreateQueryOperationCompleted);
            }
            this.InvokeAsync("CreateQuery", new object[] {
                        Handle}, this.CreateQueryOperationCompleted, userState);
        }

        private void OnCreateQueryOperationCompleted(object arg) {
            if ((this.CreateQueryCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.CreateQueryCompleted(this, new CreateQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// Takes the same two flags as LoadQueryExt2 but no name, and returns only the QueryHandle.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#CreateQueryExt", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int CreateQueryExt(int Handle, bool DefaultOptions, bool DefaultSort, out int QueryHandle) {
            // The order is Handle, DefaultOptions, DefaultSort; the two bools are positional like
            // the signature.
            object[] results = this.Invoke("CreateQueryExt", new object[] {
                        Handle,
                        DefaultOptions,
                        DefaultSort});
            QueryHandle = ((int)(results[1]));
            return ((int)(results[0]));
        }

        public void CreateQueryExtAsync(int Handle, bool DefaultOptions, bool DefaultSort) {
            this.CreateQueryExtAsync(Handle, DefaultOptions, DefaultSort, null);
        }

        /// <summary>
        /// The async request mirrors the blocking one, including the flag order.
        /// </summary>
        public void CreateQueryExtAsync(int Handle, bool DefaultOptions, bool DefaultSort, object userState) {
            if ((this.CreateQueryExtOperationCompleted == null)) {
                this.CreateQueryExtOperationCompleted = new System.Threading.SendOrPostCallback(this.OnCreateQueryExtOperationCompleted);
            }
            this.InvokeAsync("CreateQueryExt", new object[] {
                        Handle,
                        DefaultOptions,
                        DefaultSort}, this.CreateQueryExtOperationCompleted, userState);
        }

        private void OnCreateQueryExtOperationCompleted(object arg) {
            if ((this.CreateQueryExtCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.CreateQueryExtCompleted(this, new CreateQueryExtCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// Builds a query from QueryXMLString, which is sent as an ordinary string. SOAP
        /// serialization escapes its markup, so this client passes the text without parsing or
        /// checking it.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#CreateQueryFromXML", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int CreateQueryFromXML(int Handle, string QueryXMLString, out int QueryHandle) {
            // The XML text goes out as the second parameter after Handle.
            object[] results = this.Invoke("CreateQueryFromXML", new object[] {
                        Handle,
                        QueryXMLString});
            // QueryHandle is at index 1. On failure Invoke throws before this line, so no handle
            // is produced.
            QueryHandle = ((int)(results[1]));
            return ((int)(results[0]));
        }

        public void CreateQueryFromXMLAsync(int Handle, string QueryXMLString) {
            this.CreateQueryFromXMLAsync(Handle, QueryXMLString, null);
        }

        /// <summary>
        /// A large XML string is held in the request until the async call completes.
        /// </summary>
        public void CreateQueryFromXMLAsync(int Handle, string QueryXMLString, object userState) {
            if ((this.CreateQueryFromXMLOperationCompleted == null)) {
                this.CreateQueryFromXMLOperationCompleted = new System.Threading.SendOrPostCallback(this.OnCreateQueryFromXMLOperationCompleted);
            }
            this.InvokeAsync("CreateQueryFromXML", new object[] {
                        Handle,
                        QueryXMLString}, this.CreateQueryFromXMLOperationCompleted, userState);
        }

        private void OnCreateQueryFromXMLOperationCompleted(object arg) {
            if ((this.CreateQueryFromXMLCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.CreateQueryFromXMLCompleted(this, new CreateQueryFromXMLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// Attaches a filter to an existing query. QueryLevel is a byte, so it only carries 0 to
        /// 255, and Part_Key and Char_Key are sent as plain ints. There are no out parameters.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#AddFilterToQuery", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int AddFilterToQuery(int Handle, int QueryHandle, int FilterHandle, byte QueryLevel, int Part_Key, int Char_Key) {
            // All six inputs go out in signature order. Moving FilterHandle and QueryHandle, both
            // int, would compile but send the wrong values.
            object[] results = this.Invoke("AddFilterToQuery", new object[] {
                        Handle,
                        QueryHandle,
                        FilterHandle,
                        QueryLevel,
                        Part_Key,
                        Char_Key});
            // Only the status comes back, at index 0.
            return ((int)(results[0]));
        }

        public void AddFilterToQueryAsync(int Handle, int QueryHandle, int FilterHandle, byte QueryLevel, int Part_Key, int Char_Key) {
            this.AddFilterToQueryAsync(Handle, QueryHandle, FilterHandle, QueryLevel, Part_Key, Char_Key, null);
        }

        /// <summary>
        /// userState is the only way to match a completion to the filter that was added, because
        /// the event carries no outputs besides the status.
        /// </summary>
        public void AddFilterToQueryAsync(int Handle, int QueryHandle, int FilterHandle, byte QueryLevel, int Part_Key, int Char_Key, object userState) {
            if ((this.AddFilterToQueryOperationCompleted == null)) {
                this.AddFilterToQueryOperationCompleted = new System.Threading.SendOrPostCallback(this.OnAddFilterToQueryOperationCompleted);
            }
            this.InvokeAsync("AddFilterToQuery", new object[] {
                        Handle,
                        QueryHandle,
                        FilterHandle,
                        QueryLevel,
                        Part_Key,
                        Char_Key}, this.AddFilterToQueryOperationCompleted, userState);
        }

        private void OnAddFilterToQueryOperationCompleted(object arg) {
            if ((this.AddFilterToQueryCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.AddFilterToQueryCompleted(this, new AddFilterToQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// Same as AddFilterToQuery, with a ReplaceMode byte appended as the last input.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#AddFilterToQueryExt", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int AddFilterToQueryExt(int Handle, int QueryHandle, int FilterHandle, byte QueryLevel, int Part_Key, int Char_Key, byte ReplaceMode) {
            // ReplaceMode must stay last in this array to match its position in the signature.
            object[] results = this.Invoke("AddFilterToQueryExt", new object[] {
                        Handle,
                        QueryHandle,
                        FilterHandle,
                        QueryLevel,
                        Part_Key,
                        Char_Key,
                        ReplaceMode});
            // As in AddFilterToQuery, index 0 holds the only returned value.
            return ((int)(results[0]));
        }

        public void AddFilterToQueryExtAsync(int Handle, int QueryHandle, int FilterHandle, byte QueryLevel, int Part_Key, int Char_Key, byte ReplaceMode) {
            this.AddFilterToQueryExtAsync(Handle, QueryHandle, FilterHandle, QueryLevel, Part_Key, Char_Key, ReplaceMode, null);
        }

        /// <summary>
        /// The seven inputs are repeated in the async request in the same order, with ReplaceMode
        /// last.
        /// </summary>
        public void AddFilterToQueryExtAsync(int Handle, int QueryHandle, int FilterHandle, byte QueryLevel, int Part_Key, int Char_Key, byte ReplaceMode, object userState) {
            if ((this.AddFilterToQueryExtOperationCompleted == null)) {
                this.AddFilterToQueryExtOperationCompleted = new System.Threading.SendOrPostCallback(this.OnAddFilterToQueryExtOperationCompleted);
            }
            this.InvokeAsync("AddFilterToQueryExt", new object[] {
                        Handle,
                        QueryHandle,
                        FilterHandle,
                        QueryLevel,
                        Part_Key,
                        Char_Key,
                        ReplaceMode}, this.AddFilterToQueryExtOperationCompleted, userState);
        }

        /// <summary>
        /// Raises AddFilterToQueryExtCompleted, whose Results contains only the status.
        /// </summary>
        private void OnAddFilterToQueryExtOperationCompleted(object arg) {
            if ((this.AddFilterToQueryExtCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.AddFilterToQueryExtCompleted(this, new AddFilterToQueryExtCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// Takes only Handle and QueryHandle; the caller supplies no filter handle, level or keys.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#AddUserGroupFilterToQuery", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int AddUserGroupFilterToQuery(int Handle, int QueryHandle) {
            // Two inputs are sent, and only the status is read back.
            object[] results = this.Invoke("AddUserGroupFilterToQuery", new object[] {
                        Handle,
                        QueryHandle});
            return ((int)(results[0]));
        }

        /// <summary>
        /// Passing a null userState means completed handlers cannot tell concurrent calls for
        /// different queries apart by state.
        /// </summary>
        public void AddUserGroupFilterToQueryAsync(int Handle, int QueryHandle) {
            this.AddUserGroupFilterToQueryAsync(Handle, QueryHandle, null);
        }
    }
}
