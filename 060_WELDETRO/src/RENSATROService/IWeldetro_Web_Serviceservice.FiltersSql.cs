/*
 * Sends filter, direct-SQL and catalog requests to a remote SOAP service as RPC-style calls,
 * offering each operation both as a blocking method and as an event-based asynchronous pair. A
 * blocking method hands its inputs to the base protocol's Invoke as an object array in parameter
 * order and unpacks the returned array: in every method here element 0 is the int Result, and any
 * later elements fill the out parameters in declaration order. An asynchronous method builds its
 * SendOrPostCallback once, passes it to InvokeAsync with an optional userState, and that callback
 * turns the base InvokeCompletedEventArgs into the operation's own completed event when a handler
 * is attached. No handle, cursor or result is kept on the client. Every call carries the caller's
 * Handle, and the filter and SQL handles the service returns have to be passed back by the caller
 * in later calls. Warning CS1591 about missing XML comments on public members is switched off for
 * the class and restored after it.
 */
#pragma warning disable 1591

namespace WELDETRO.RENSATROService {
    using System.Xml.Serialization;
    using System.Web.Services;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;


    public partial class IQdas_Web_Serviceservice : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetNextFilterName", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetNextFilterName(int Handle, out string FilterName) {
            // Invoke looks up the SOAP metadata of the method whose name it is given, so this
            // string must match the C# method name that carries the SoapRpcMethod attribute.
            // Renaming one without the other makes the call fail. The request holds only Handle,
            // so the service picks the next name from that handle alone, and this client keeps no
            // position between calls.
            object[] results = this.Invoke("GetNextFilterName", new object[] {
                        Handle});
            // results[1] is the only out value in this response. A null element casts to a null
            // string without throwing. If Invoke throws, this line is never reached, FilterName
            // stays unassigned and the exception goes to the caller.
            FilterName = ((string)(results[1]));
            // results[0] is the Result element. Unboxing needs a boxed int, so a null there throws
            // NullReferenceException and any other type throws InvalidCastException. Example: a
            // response deserialized as {0, "A"} returns 0 and sets FilterName to "A".
            return ((int)(results[0]));
        }
        
        /// <remarks/>
        public void GetNextFilterNameAsync(int Handle) {
            // Passing null as userState makes the completion event's UserState null, so
            // overlapping calls of this operation cannot be told apart by it.
            this.GetNextFilterNameAsync(Handle, null);
        }
        
        /// <remarks/>
        public void GetNextFilterNameAsync(int Handle, object userState) {
            // The callback delegate is built on the first asynchronous call and reused by every
            // later one on the same instance, so repeated calls do not allocate a new delegate.
            if ((this.GetNextFilterNameOperationCompleted == null)) {
                this.GetNextFilterNameOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetNextFilterNameOperationCompleted);
            }
            // InvokeAsync returns at once. The base protocol later posts the callback through the
            // synchronization context it captured for this call, so in a UI application the
            // completion normally arrives on the thread that started it. userState travels with
            // the call and comes back unchanged.
            this.InvokeAsync("GetNextFilterName", new object[] {
                        Handle}, this.GetNextFilterNameOperationCompleted, userState);
        }
        
        /// <summary>
        /// Receives the base protocol's completion object and turns it into this operation's own
        /// event. The cast assumes arg is an InvokeCompletedEventArgs, which is what InvokeAsync
        /// passes to its callback.
        /// </summary>
        private void OnGetNextFilterNameOperationCompleted(object arg) {
            // With no subscriber, the outcome is dropped here, including any error, and never
            // reaches the caller.
            if ((this.GetNextFilterNameCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The raw Results array is forwarded whole, with Result at index 0 and FilterName
                // at index 1 as in the blocking call. The error, the cancellation flag and
                // userState are forwarded with it.
                this.GetNextFilterNameCompleted(this, new GetNextFilterNameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetFirstFilterNameExt", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetFirstFilterNameExt(int Handle, out int FilterLevel, out int FilterIdent, out string FilterName) {
            // Sends the same single-input request as the plain name calls, but the response
            // carries three out values instead of one.
            object[] results = this.Invoke("GetFirstFilterNameExt", new object[] {
                        Handle});
            // Out values come back in the order the out parameters are declared: results[1] is
            // FilterLevel, results[2] is FilterIdent and results[3] is FilterName. Example: {0, 2,
            // 17, "B"} sets FilterLevel 2, FilterIdent 17 and FilterName "B", and returns 0.
            FilterLevel = ((int)(results[1]));
            FilterIdent = ((int)(results[2]));
            FilterName = ((string)(results[3]));
            return ((int)(results[0]));
        }
        
        /// <remarks/>
        public void GetFirstFilterNameExtAsync(int Handle) {
            // Shorter overload that starts the call with a null userState.
            this.GetFirstFilterNameExtAsync(Handle, null);
        }
        
        /// <remarks/>
        public void GetFirstFilterNameExtAsync(int Handle, object userState) {
            if ((this.GetFirstFilterNameExtOperationCompleted == null)) {
                this.GetFirstFilterNameExtOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetFirstFilterNameExtOperationCompleted);
            }
            // Only Handle is sent. The three out values reach the caller only through the
            // completed event's Results, because an asynchronous call cannot fill out parameters.
            this.InvokeAsync("GetFirstFilterNameExt", new object[] {
                        Handle}, this.GetFirstFilterNameExtOperationCompleted, userState);
        }
        
        private void OnGetFirstFilterNameExtOperationCompleted(object arg) {
            if ((this.GetFirstFilterNameExtCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results keeps the layout the blocking method reads: Result at 0, then
                // FilterLevel, FilterIdent and FilterName at 1 to 3.
                this.GetFirstFilterNameExtCompleted(this, new GetFirstFilterNameExtCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetNextFilterNameExt", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetNextFilterNameExt(int Handle, out int FilterLevel, out int FilterIdent, out string FilterName) {
            // Same shape as GetFirstFilterNameExt; only the operation name differs. Like the plain
            // GetNextFilterName, it sends only Handle, so this client holds no iteration state.
            object[] results = this.Invoke("GetNextFilterNameExt", new object[] {
                        Handle});
            // Indices 1 to 3 must stay in the order of the out parameters. Swapping the
            // FilterLevel and FilterIdent reads would still compile, because both are ints, but
            // each would receive the other's value.
            FilterLevel = ((int)(results[1]));
            FilterIdent = ((int)(results[2]));
            FilterName = ((string)(results[3]));
            return ((int)(results[0]));
        }
        
        /// <remarks/>
        public void GetNextFilterNameExtAsync(int Handle) {
            this.GetNextFilterNameExtAsync(Handle, null);
        }
        
        /// <remarks/>
        public void GetNextFilterNameExtAsync(int Handle, object userState) {
            if ((this.GetNextFilterNameExtOperationCompleted == null)) {
                // Created once per instance; the same delegate then serves every later
                // GetNextFilterNameExt call.
                this.GetNextFilterNameExtOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetNextFilterNameExtOperationCompleted);
            }
            this.InvokeAsync("GetNextFilterNameExt", new object[] {
                        Handle}, this.GetNextFilterNameExtOperationCompleted, userState);
        }
        
        private void OnGetNextFilterNameExtOperationCompleted(object arg) {
            // Without a handler, the fetched entry and any error are discarded at this point.
            if ((this.GetNextFilterNameExtCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetNextFilterNameExtCompleted(this, new GetNextFilterNameExtCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#LoadFilter", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int LoadFilter(int Handle, string FilterName, out int FilterHandle) {
            // Handle and FilterName go out in this order, which must match the method's parameter
            // order because RPC encoding maps each array slot to a parameter element by position.
            // FilterName is sent as given, with no check for null or empty on this side.
            object[] results = this.Invoke("LoadFilter", new object[] {
                        Handle,
                        FilterName});
            // results[1] is the handle the service returns for the loaded filter. The caller must
            // keep this int and pass it back, for example to SaveFilter or FreeFilter, which take
            // an int named FilterHandle.
            FilterHandle = ((int)(results[1]));
            return ((int)(results[0]));
        }
        
        /// <remarks/>
        public void LoadFilterAsync(int Handle, string FilterName) {
            this.LoadFilterAsync(Handle, FilterName, null);
        }
        
        /// <remarks/>
        public void LoadFilterAsync(int Handle, string FilterName, object userState) {
            if ((this.LoadFilterOperationCompleted == null)) {
                this.LoadFilterOperationCompleted = new System.Threading.SendOrPostCallback(this.OnLoadFilterOperationCompleted);
            }
            // The two inputs are boxed exactly as in the blocking LoadFilter, so both paths send
            // the same request.
            this.InvokeAsync("LoadFilter", new object[] {
                        Handle,
                        FilterName}, this.LoadFilterOperationCompleted, userState);
        }
        
        private void OnLoadFilterOperationCompleted(object arg) {
            if ((this.LoadFilterCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Handlers receive Result at index 0 and FilterHandle at index 1 of Results.
                this.LoadFilterCompleted(this, new LoadFilterCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#LoadFilterByID", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int LoadFilterByID(int Handle, int FilterIdent, out string FilterName, out int FilterHandle) {
            // Selects the filter by the int FilterIdent rather than by name. FilterIdent has the
            // same type as the value the Ext enumeration calls return under that name.
            object[] results = this.Invoke("LoadFilterByID", new object[] {
                        Handle,
                        FilterIdent});
            // There are two out values, in declaration order: results[1] is FilterName and
            // results[2] is FilterHandle. Example: {0, "C", 5} returns 0 with FilterName "C" and
            // FilterHandle 5.
            FilterName = ((string)(results[1]));
            FilterHandle = ((int)(results[2]));
            return ((int)(results[0]));
        }
        
        /// <remarks/>
        public void LoadFilterByIDAsync(int Handle, int FilterIdent) {
            this.LoadFilterByIDAsync(Handle, FilterIdent, null);
        }
        
        /// <remarks/>
        public void LoadFilterByIDAsync(int Handle, int FilterIdent, object userState) {
            if ((this.LoadFilterByIDOperationCompleted == null)) {
                this.LoadFilterByIDOperationCompleted = new System.Threading.SendOrPostCallback(this.OnLoadFilterByIDOperationCompleted);
            }
            // FilterIdent is sent in the second slot, after Handle, matching the parameter order
            // of LoadFilterByID.
            this.InvokeAsync("LoadFilterByID", new object[] {
                        Handle,
                        FilterIdent}, this.LoadFilterByIDOperationCompleted, userState);
        }
        
        private void OnLoadFilterByIDOperationCompleted(object arg) {
            if ((this.LoadFilterByIDCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // UserState is the object given to LoadFilterByIDAsync, or null when the shorter
                // overload was used.
                this.LoadFilterByIDCompleted(this, new LoadFilterByIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#CreateFilterFromFilters", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int CreateFilterFromFilters(int Handle, byte Operator, string SourceFilters, out int FilterHandle) {
            // Operator is a byte, so a caller holding an int must cast it. An unchecked cast keeps
            // only the low eight bits, so (byte)300 sends 44. SourceFilters is forwarded as one
            // string with no parsing or validation here.
            object[] results = this.Invoke("CreateFilterFromFilters", new object[] {
                        Handle,
                        Operator,
                        SourceFilters});
            // results[1] is the handle of the filter the service builds from the source filters.
            FilterHandle = ((int)(results[1]));
            return ((int)(results[0]));
        }
        
        /// <remarks/>
        public void CreateFilterFromFiltersAsync(int Handle, byte Operator, string SourceFilters) {
            this.CreateFilterFromFiltersAsync(Handle, Operator, SourceFilters, null);
        }
        
        /// <remarks/>
        public void CreateFilterFromFiltersAsync(int Handle, byte Operator, string SourceFilters, object userState) {
            if ((this.CreateFilterFromFiltersOperationCompleted == null)) {
                this.CreateFilterFromFiltersOperationCompleted = new System.Threading.SendOrPostCallback(this.OnCreateFilterFromFiltersOperationCompleted);
            }
            // The three inputs keep the same order and types as in the blocking call, so Operator
            // still travels as a byte.
            this.InvokeAsync("CreateFilterFromFilters", new object[] {
                        Handle,
                        Operator,
                        SourceFilters}, this.CreateFilterFromFiltersOperationCompleted, userState);
        }
        
        private void OnCreateFilterFromFiltersOperationCompleted(object arg) {
            if ((this.CreateFilterFromFiltersCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // An attached handler gets Result at index 0 and FilterHandle at index 1 of
                // Results, or the error if the call failed.
                this.CreateFilterFromFiltersCompleted(this, new CreateFilterFromFiltersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#CreateFilter", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int CreateFilter(int Handle, byte k_r_key, int ausgabepunkt, string Condition, byte CompOp, out int FilterHandle) {
            // Five inputs are sent in parameter order: Handle, k_r_key, ausgabepunkt, Condition
            // and CompOp. k_r_key and CompOp are bytes, limited to 0 through 255, and Condition
            // goes out unchanged.
            object[] results = this.Invoke("CreateFilter", new object[] {
                        Handle,
                        k_r_key,
                        ausgabepunkt,
                        Condition,
                        CompOp});
            // There is only one out value, so the response array holds Result plus FilterHandle at
            // index 1.
            FilterHandle = ((int)(results[1]));
            return ((int)(results[0]));
        }
        
        /// <remarks/>
        public void CreateFilterAsync(int Handle, byte k_r_key, int ausgabepunkt, string Condition, byte CompOp) {
            this.CreateFilterAsync(Handle, k_r_key, ausgabepunkt, Condition, CompOp, null);
        }
        
        /// <remarks/>
        public void CreateFilterAsync(int Handle, byte k_r_key, int ausgabepunkt, string Condition, byte CompOp, object userState) {
            if ((this.CreateFilterOperationCompleted == null)) {
                this.CreateFilterOperationCompleted = new System.Threading.SendOrPostCallback(this.OnCreateFilterOperationCompleted);
            }
            // Mirrors the blocking request exactly. Reordering this array without reordering the
            // method's parameters would send values under the wrong element names.
            this.InvokeAsync("CreateFilter", new object[] {
                        Handle,
                        k_r_key,
                        ausgabepunkt,
                        Condition,
                        CompOp}, this.CreateFilterOperationCompleted, userState);
        }
        
        private void OnCreateFilterOperationCompleted(object arg) {
            if ((this.CreateFilterCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Cancelled is forwarded from the base arguments. It is set when the call was
                // cancelled through the protocol's CancelAsync with the same userState.
                this.CreateFilterCompleted(this, new CreateFilterCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#CreateFilterFromSQL", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int CreateFilterFromSQL(int Handle, string FilterString, out int FilterHandle) {
            // FilterString is sent exactly as passed. Nothing on this side escapes, checks or
            // rewrites it, so how its contents are handled is up to the service alone.
            object[] results = this.Invoke("CreateFilterFromSQL", new object[] {
                        Handle,
                        FilterString});
            // results[1] is the handle of the filter built from FilterString.
            FilterHandle = ((int)(results[1]));
            return ((int)(results[0]));
        }
        
        /// <remarks/>
        public void CreateFilterFromSQLAsync(int Handle, string FilterString) {
            this.CreateFilterFromSQLAsync(Handle, FilterString, null);
        }
        
        /// <remarks/>
        public void CreateFilterFromSQLAsync(int Handle, string FilterString, object userState) {
            if ((this.CreateFilterFromSQLOperationCompleted == null)) {
                this.CreateFilterFromSQLOperationCompleted = new System.Threading.SendOrPostCallback(this.OnCreateFilterFromSQLOperationCompleted);
            }
            // Builds the same two-slot request as the blocking CreateFilterFromSQL.
            this.InvokeAsync("CreateFilterFromSQL", new object[] {
                        Handle,
                        FilterString}, this.CreateFilterFromSQLOperationCompleted, userState);
        }
        
        private void OnCreateFilterFromSQLOperationCompleted(object arg) {
            if ((this.CreateFilterFromSQLCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results carries Result at 0 and FilterHandle at 1, or the error is set if the
                // request failed.
                this.CreateFilterFromSQLCompleted(this, new CreateFilterFromSQLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#SaveFilter", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int SaveFilter(int Handle, string FilterName, int FilterHandle) {
            // Sends Handle, FilterName and the FilterHandle to be stored under that name. All
            // three are inputs, so nothing but Result comes back.
            object[] results = this.Invoke("SaveFilter", new object[] {
                        Handle,
                        FilterName,
                        FilterHandle});
            // With no out parameters, results holds just Result at index 0.
            return ((int)(results[0]));
        }
        
        /// <remarks/>
        public void SaveFilterAsync(int Handle, string FilterName, int FilterHandle) {
            this.SaveFilterAsync(Handle, FilterName, FilterHandle, null);
        }
        
        /// <remarks/>
        public void SaveFilterAsync(int Handle, string FilterName, int FilterHandle, object userState) {
            if ((this.SaveFilterOperationCompleted == null)) {
                this.SaveFilterOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSaveFilterOperationCompleted);
            }
            // Sends the same three slots, in the same order, as the blocking SaveFilter.
            this.InvokeAsync("SaveFilter", new object[] {
                        Handle,
                        FilterName,
                        FilterHandle}, this.SaveFilterOperationCompleted, userState);
        }
        
        private void OnSaveFilterOperationCompleted(object arg) {
            if ((this.SaveFilterCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // A subscriber finds only Result in Results, because SaveFilter has no out values.
                this.SaveFilterCompleted(this, new SaveFilterCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#FreeFilter", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int FreeFilter(int Handle, int FilterHandle) {
            // Takes the filter handle as an input and returns only Result. The client keeps no
            // list of open handles, so releasing each one is left to the caller.
            object[] results = this.Invoke("FreeFilter", new object[] {
                        Handle,
                        FilterHandle});
            return ((int)(results[0]));
        }
        
        /// <remarks/>
        public void FreeFilterAsync(int Handle, int FilterHandle) {
            this.FreeFilterAsync(Handle, FilterHandle, null);
        }
        
        /// <remarks/>
        public void FreeFilterAsync(int Handle, int FilterHandle, object userState) {
            if ((this.FreeFilterOperationCompleted == null)) {
                this.FreeFilterOperationCompleted = new System.Threading.SendOrPostCallback(this.OnFreeFilterOperationCompleted);
            }
            // Asynchronous release with the same two inputs. Its Result is only visible through
            // FreeFilterCompleted.
            this.InvokeAsync("FreeFilter", new object[] {
                        Handle,
                        FilterHandle}, this.FreeFilterOperationCompleted, userState);
        }
        
        private void OnFreeFilterOperationCompleted(object arg) {
            if ((this.FreeFilterCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results holds Result alone at index 0.
                this.FreeFilterCompleted(this, new FreeFilterCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#CreateDirectSQL", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int CreateDirectSQL(int Handle, out int SQLHandle) {
            // Only Handle is sent; the service hands back a new SQLHandle at results[1].
            object[] results = this.Invoke("CreateDirectSQL", new object[] {
                        Handle});
            // This SQLHandle is an int of the same type that ExecuteDirectSQL,
            // GetFirstDirectSQLRow, GetNextDirectSQLRow and FreeDirectSQL take as their second
            // argument.
            SQLHandle = ((int)(results[1]));
            return ((int)(results[0]));
        }
        
        /// <remarks/>
        public void CreateDirectSQLAsync(int Handle) {
            this.CreateDirectSQLAsync(Handle, null);
        }
        
        /// <remarks/>
        public void CreateDirectSQLAsync(int Handle, object userState) {
            if ((this.CreateDirectSQLOperationCompleted == null)) {
                this.CreateDirectSQLOperationCompleted = new System.Threading.SendOrPostCallback(this.OnCreateDirectSQLOperationCompleted);
            }
            // The new SQLHandle is available only from index 1 of the completed event's Results,
            // not from an out parameter.
            this.InvokeAsync("CreateDirectSQL", new object[] {
                        Handle}, this.CreateDirectSQLOperationCompleted, userState);
        }
        
        private void OnCreateDirectSQLOperationCompleted(object arg) {
            if ((this.CreateDirectSQLCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.CreateDirectSQLCompleted(this, new CreateDirectSQLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#ExecuteDirectSQL", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int ExecuteDirectSQL(int Handle, int SQLHandle, string SQLString, out string FieldList) {
            // SQLString is sent as given, next to the SQLHandle. This client does not inspect,
            // check or alter the statement.
            object[] results = this.Invoke("ExecuteDirectSQL", new object[] {
                        Handle,
                        SQLHandle,
                        SQLString});
            // FieldList comes back as one string at results[1] and is not split or parsed here.
            FieldList = ((string)(results[1]));
            return ((int)(results[0]));
        }
        
        /// <remarks/>
        public void ExecuteDirectSQLAsync(int Handle, int SQLHandle, string SQLString) {
            this.ExecuteDirectSQLAsync(Handle, SQLHandle, SQLString, null);
        }
        
        /// <remarks/>
        public void ExecuteDirectSQLAsync(int Handle, int SQLHandle, string SQLString, object userState) {
            if ((this.ExecuteDirectSQLOperationCompleted == null)) {
                this.ExecuteDirectSQLOperationCompleted = new System.Threading.SendOrPostCallback(this.OnExecuteDirectSQLOperationCompleted);
            }
            // Sends the same three slots as the blocking call; the FieldList string arrives at
            // index 1 of Results.
            this.InvokeAsync("ExecuteDirectSQL", new object[] {
                        Handle,
                        SQLHandle,
                        SQLString}, this.ExecuteDirectSQLOperationCompleted, userState);
        }
        
        private void OnExecuteDirectSQLOperationCompleted(object arg) {
            if ((this.ExecuteDirectSQLCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ExecuteDirectSQLCompleted(this, new ExecuteDirectSQLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetFirstDirectSQLRow", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetFirstDirectSQLRow(int Handle, int SQLHandle, bool pdf, out string ResultList) {
            // pdf is a bool sent as given in the third slot. ResultList is returned as one string
            // at results[1].
            object[] results = this.Invoke("GetFirstDirectSQLRow", new object[] {
                        Handle,
                        SQLHandle,
                        pdf});
            ResultList = ((string)(results[1]));
            return ((int)(results[0]));
        }
        
        /// <remarks/>
        public void GetFirstDirectSQLRowAsync(int Handle, int SQLHandle, bool pdf) {
            this.GetFirstDirectSQLRowAsync(Handle, SQLHandle, pdf, null);
        }
        
        /// <remarks/>
        public void GetFirstDirectSQLRowAsync(int Handle, int SQLHandle, bool pdf, object userState) {
            if ((this.GetFirstDirectSQLRowOperationCompleted == null)) {
                this.GetFirstDirectSQLRowOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetFirstDirectSQLRowOperationCompleted);
            }
            // The completed event's Results carries Result at 0 and ResultList at 1.
            this.InvokeAsync("GetFirstDirectSQLRow", new object[] {
                        Handle,
                        SQLHandle,
                        pdf}, this.GetFirstDirectSQLRowOperationCompleted, userState);
        }
        
        private void OnGetFirstDirectSQLRowOperationCompleted(object arg) {
            if ((this.GetFirstDirectSQLRowCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetFirstDirectSQLRowCompleted(this, new GetFirstDirectSQLRowCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetNextDirectSQLRow", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetNextDirectSQLRow(int Handle, int SQLHandle, bool pdf, out string ResultList) {
            // Sends the same request as GetFirstDirectSQLRow. Only Handle, SQLHandle and pdf
            // travel, so the service chooses which row comes next and nothing about the position
            // is tracked here.
            object[] results = this.Invoke("GetNextDirectSQLRow", new object[] {
                        Handle,
                        SQLHandle,
                        pdf});
            // ResultList is read from results[1]; a null element becomes a null string.
            ResultList = ((string)(results[1]));
            return ((int)(results[0]));
        }
        
        /// <remarks/>
        public void GetNextDirectSQLRowAsync(int Handle, int SQLHandle, bool pdf) {
            this.GetNextDirectSQLRowAsync(Handle, SQLHandle, pdf, null);
        }
        
        /// <remarks/>
        public void GetNextDirectSQLRowAsync(int Handle, int SQLHandle, bool pdf, object userState) {
            if ((this.GetNextDirectSQLRowOperationCompleted == null)) {
                this.GetNextDirectSQLRowOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetNextDirectSQLRowOperationCompleted);
            }
            // Uses the same three-slot layout as GetFirstDirectSQLRowAsync; only the operation
            // name and callback differ.
            this.InvokeAsync("GetNextDirectSQLRow", new object[] {
                        Handle,
                        SQLHandle,
                        pdf}, this.GetNextDirectSQLRowOperationCompleted, userState);
        }
        
        private void OnGetNextDirectSQLRowOperationCompleted(object arg) {
            if ((this.GetNextDirectSQLRowCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetNextDirectSQLRowCompleted(this, new GetNextDirectSQLRowCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#FreeDirectSQL", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int FreeDirectSQL(int Handle, int SQLHandle) {
            // Passes the SQLHandle to the service for release; only Result returns.
            object[] results = this.Invoke("FreeDirectSQL", new object[] {
                        Handle,
                        SQLHandle});
            return ((int)(results[0]));
        }
        
        /// <remarks/>
        public void FreeDirectSQLAsync(int Handle, int SQLHandle) {
            this.FreeDirectSQLAsync(Handle, SQLHandle, null);
        }
        
        /// <remarks/>
        public void FreeDirectSQLAsync(int Handle, int SQLHandle, object userState) {
            if ((this.FreeDirectSQLOperationCompleted == null)) {
                this.FreeDirectSQLOperationCompleted = new System.Threading.SendOrPostCallback(this.OnFreeDirectSQLOperationCompleted);
            }
            // Once this call completes, the caller should no longer use the SQLHandle in other
            // calls from this client.
            this.InvokeAsync("FreeDirectSQL", new object[] {
                        Handle,
                        SQLHandle}, this.FreeDirectSQLOperationCompleted, userState);
        }
        
        private void OnFreeDirectSQLOperationCompleted(object arg) {
            if ((this.FreeDirectSQLCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.FreeDirectSQLCompleted(this, new FreeDirectSQLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetFirstCatalog", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetFirstCatalog(int Handle, out int CatalogKey, out string ColumnKeyList, out int SubCatalogs, out string CatalogName) {
            // The response carries four out values, read below in declaration order.
            object[] results = this.Invoke("GetFirstCatalog", new object[] {
                        Handle});
            // results[1] is CatalogKey, results[2] ColumnKeyList, results[3] SubCatalogs and
            // results[4] CatalogName. Example: {0, 7, "L", 3, "D"} returns 0 with CatalogKey 7,
            // ColumnKeyList "L", SubCatalogs 3 and CatalogName "D".
            CatalogKey = ((int)(results[1]));
            ColumnKeyList = ((string)(results[2]));
            SubCatalogs = ((int)(results[3]));
            CatalogName = ((string)(results[4]));
            return ((int)(results[0]));
        }
        
        /// <remarks/>
        public void GetFirstCatalogAsync(int Handle) {
            this.GetFirstCatalogAsync(Handle, null);
        }
        
        /// <remarks/>
        public void GetFirstCatalogAsync(int Handle, object userState) {
            if ((this.GetFirstCatalogOperationCompleted == null)) {
                this.GetFirstCatalogOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetFirstCatalogOperationCompleted);
            }
            // Sends only Handle. All four catalog values arrive through the completed event's
            // Results at indices 1 to 4.
            this.InvokeAsync("GetFirstCatalog", new object[] {
                        Handle}, this.GetFirstCatalogOperationCompleted, userState);
        }
        
        private void OnGetFirstCatalogOperationCompleted(object arg) {
            if ((this.GetFirstCatalogCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetFirstCatalogCompleted(this, new GetFirstCatalogCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetNextCatalog", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetNextCatalog(int Handle, out int CatalogKey, out string ColumnKeyList, out int SubCatalogs, out string CatalogName) {
            // Same shape as GetFirstCatalog; only the operation name differs.
            object[] results = this.Invoke("GetNextCatalog", new object[] {
                        Handle});
            // The index layout must match GetFirstCatalog's: CatalogKey, ColumnKeyList,
            // SubCatalogs and CatalogName at 1 to 4.
            CatalogKey = ((int)(results[1]));
            ColumnKeyList = ((string)(results[2]));
            SubCatalogs = ((int)(results[3]));
            CatalogName = ((string)(results[4]));
            return ((int)(results[0]));
        }
        
        /// <remarks/>
        public void GetNextCatalogAsync(int Handle) {
            this.GetNextCatalogAsync(Handle, null);
        }
        
        /// <remarks/>
        public void GetNextCatalogAsync(int Handle, object userState) {
            if ((this.GetNextCatalogOperationCompleted == null)) {
                this.GetNextCatalogOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetNextCatalogOperationCompleted);
            }
            this.InvokeAsync("GetNextCatalog", new object[] {
                        Handle}, this.GetNextCatalogOperationCompleted, userState);
        }
        
        private void OnGetNextCatalogOperationCompleted(object arg) {
            if ((this.GetNextCatalogCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Handlers get the same five-element layout as the blocking GetNextCatalog when
                // the call succeeded.
                this.GetNextCatalogCompleted(this, new GetNextCatalogCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetFirstSubCatalog", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetFirstSubCatalog(int Handle, int CatalogKey, out int SubCatalog, out string SubCatalogName) {
            // CatalogKey is an int of the same type that GetFirstCatalog and GetNextCatalog return
            // under that name. It is sent after Handle.
            object[] results = this.Invoke("GetFirstSubCatalog", new object[] {
                        Handle,
                        CatalogKey});
            // results[1] is SubCatalog and results[2] is SubCatalogName, in out-parameter order.
            // Example: {0, 4, "E"} returns 0 with SubCatalog 4 and SubCatalogName "E".
            SubCatalog = ((int)(results[1]));
            SubCatalogName = ((string)(results[2]));
            return ((int)(results[0]));
        }
        
        /// <remarks/>
        public void GetFirstSubCatalogAsync(int Handle, int CatalogKey) {
            this.GetFirstSubCatalogAsync(Handle, CatalogKey, null);
        }
        
        /// <remarks/>
        public void GetFirstSubCatalogAsync(int Handle, int CatalogKey, object userState) {
            if ((this.GetFirstSubCatalogOperationCompleted == null)) {
                this.GetFirstSubCatalogOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetFirstSubCatalogOperationCompleted);
            }
            // Both inputs go out in the same order as in the blocking GetFirstSubCatalog.
            this.InvokeAsync("GetFirstSubCatalog", new object[] {
                        Handle,
                        CatalogKey}, this.GetFirstSubCatalogOperationCompleted, userState);
        }
        
        private void OnGetFirstSubCatalogOperationCompleted(object arg) {
            if ((this.GetFirstSubCatalogCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Forwards Result, SubCatalog and SubCatalogName at indices 0 to 2, together with
                // error, cancellation and userState.
                this.GetFirstSubCatalogCompleted(this, new GetFirstSubCatalogCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
    }
}

#pragma warning restore 1591
