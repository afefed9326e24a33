/*
 * Wraps a set of remote query operations as methods of a SOAP client proxy, so callers can build,
 * run, page through and release queries without handling XML. Each synchronous method passes its
 * arguments in declared order to Invoke under the operation's name and casts the reply: results[0]
 * is the int "Result", and results[1], where present, is the out string. Each asynchronous pair
 * forwards to InvokeAsync with a SendOrPostCallback that is created once per operation and cached
 * in a field. When the call finishes, the matching On...Completed method wraps the reply into
 * typed event args and raises the event. Handle and QueryHandle pass through unchanged, and no
 * cursor state is kept on the client between First, Next and Skip calls.
 */
namespace WELDETRO.RENSATROService {
    using System.Diagnostics;
    using System.Web.Services;
    using System.ComponentModel;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    
    
    public partial class IQdas_Web_Serviceservice : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        /// <summary>
        /// Starts AddUserGroupFilterToQuery without blocking; the outcome arrives only through the
        /// AddUserGroupFilterToQueryCompleted event, never as a return value.
        /// </summary>
        public void AddUserGroupFilterToQueryAsync(int Handle, int QueryHandle, object userState) {
            // The callback delegate is built on first use and then reused by every later async
            // call of this operation, so only one instance exists per proxy.
            if ((this.AddUserGroupFilterToQueryOperationCompleted == null)) {
                this.AddUserGroupFilterToQueryOperationCompleted = new System.Threading.SendOrPostCallback(this.OnAddUserGroupFilterToQueryOperationCompleted);
            }
            // Arguments go in the same order as the remote operation's parameters, because SOAP
            // RPC encoding maps them by position. userState is returned unchanged in the
            // completion args, which lets a caller match replies to requests or cancel one via
            // CancelAsync.
            this.InvokeAsync("AddUserGroupFilterToQuery", new object[] {
                        Handle,
                        QueryHandle}, this.AddUserGroupFilterToQueryOperationCompleted, userState);
        }
        
        /// <summary>
        /// The base class calls this once the reply or failure is ready, on the synchronization
        /// context captured when the call began; in a UI app that is the thread that started it.
        /// </summary>
        private void OnAddUserGroupFilterToQueryOperationCompleted(object arg) {
            // With no subscriber, the reply and any error are dropped without notice.
            if ((this.AddUserGroupFilterToQueryCompleted != null)) {
                // InvokeAsync always hands its callback an InvokeCompletedEventArgs, so this cast
                // matches what the base class supplies.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results, Error, Cancelled and UserState are copied into the operation-specific
                // args, so handlers should check Error and Cancelled before reading the result.
                this.AddUserGroupFilterToQueryCompleted(this, new AddUserGroupFilterToQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// The first attribute value becomes the SOAPAction header; the two namespaces set the XML
        /// namespace of the request and response wrapper elements. The return attribute names the
        /// reply element "Result", so the deserializer can find the int.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#AddSortToQuery", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int AddSortToQuery(int Handle, int QueryHandle, int SortKey, byte Direction) {
            // Blocks until the server answers. A SOAP fault or transport error is raised here as
            // an exception and never reaches the return statement.
            object[] results = this.Invoke("AddSortToQuery", new object[] {
                        Handle,
                        QueryHandle,
                        SortKey,
                        Direction});
            // The operation has no out parameters, so the return value is the only entry read from
            // the reply.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Same as the overload below with a null userState, which leaves the caller no token to
        /// tell overlapping calls apart.
        /// </summary>
        public void AddSortToQueryAsync(int Handle, int QueryHandle, int SortKey, byte Direction) {
            this.AddSortToQueryAsync(Handle, QueryHandle, SortKey, Direction, null);
        }
        
        /// <summary>
        /// Direction is sent as a byte exactly as given; no range check happens on the client.
        /// </summary>
        public void AddSortToQueryAsync(int Handle, int QueryHandle, int SortKey, byte Direction, object userState) {
            if ((this.AddSortToQueryOperationCompleted == null)) {
                this.AddSortToQueryOperationCompleted = new System.Threading.SendOrPostCallback(this.OnAddSortToQueryOperationCompleted);
            }
            // SortKey and Direction follow the two handles, matching the synchronous signature
            // position for position.
            this.InvokeAsync("AddSortToQuery", new object[] {
                        Handle,
                        QueryHandle,
                        SortKey,
                        Direction}, this.AddSortToQueryOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs when an AddSortToQuery request completes and forwards the outcome to
        /// AddSortToQueryCompleted subscribers.
        /// </summary>
        private void OnAddSortToQueryOperationCompleted(object arg) {
            if ((this.AddSortToQueryCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The int result stays inside Results as element 0 and is not unpacked here.
                this.AddSortToQueryCompleted(this, new AddSortToQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Part_Char_List travels as one SOAP string; its inner format is decided by the server,
        /// not parsed here.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#AddPartCharacteristicListToQuery", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int AddPartCharacteristicListToQuery(int Handle, int QueryHandle, string Part_Char_List) {
            // A null Part_Char_List is still passed through; the serializer writes it as a null
            // element.
            object[] results = this.Invoke("AddPartCharacteristicListToQuery", new object[] {
                        Handle,
                        QueryHandle,
                        Part_Char_List});
            // Casting results[0] to int assumes the server always returns an int "Result" element.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Overload without userState for AddPartCharacteristicListToQuery.
        /// </summary>
        public void AddPartCharacteristicListToQueryAsync(int Handle, int QueryHandle, string Part_Char_List) {
            this.AddPartCharacteristicListToQueryAsync(Handle, QueryHandle, Part_Char_List, null);
        }
        
        /// <summary>
        /// Shares the cached AddPartCharacteristicListToQueryOperationCompleted delegate with every
        /// later async call of this operation.
        /// </summary>
        public void AddPartCharacteristicListToQueryAsync(int Handle, int QueryHandle, string Part_Char_List, object userState) {
            if ((this.AddPartCharacteristicListToQueryOperationCompleted == null)) {
                this.AddPartCharacteristicListToQueryOperationCompleted = new System.Threading.SendOrPostCallback(this.OnAddPartCharacteristicListToQueryOperationCompleted);
            }
            this.InvokeAsync("AddPartCharacteristicListToQuery", new object[] {
                        Handle,
                        QueryHandle,
                        Part_Char_List}, this.AddPartCharacteristicListToQueryOperationCompleted, userState);
        }
        
        /// <summary>
        /// Turns the base-class completion into an AddPartCharacteristicListToQueryCompleted event.
        /// </summary>
        private void OnAddPartCharacteristicListToQueryOperationCompleted(object arg) {
            if ((this.AddPartCharacteristicListToQueryCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.AddPartCharacteristicListToQueryCompleted(this, new AddPartCharacteristicListToQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Every property value is passed as a string, whatever the PropertyKey, so any conversion
        /// takes place on the server.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#SetQueryProperty", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int SetQueryProperty(int Handle, int QueryHandle, int PropertyKey, string PropertyValue) {
            // PropertyKey comes before PropertyValue in the array, as in the signature; swapping
            // them would send values to the wrong SOAP parameters.
            object[] results = this.Invoke("SetQueryProperty", new object[] {
                        Handle,
                        QueryHandle,
                        PropertyKey,
                        PropertyValue});
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Delegates to the userState overload with null.
        /// </summary>
        public void SetQueryPropertyAsync(int Handle, int QueryHandle, int PropertyKey, string PropertyValue) {
            this.SetQueryPropertyAsync(Handle, QueryHandle, PropertyKey, PropertyValue, null);
        }
        
        /// <summary>
        /// Starts SetQueryProperty without blocking. Several property changes started this way can
        /// be in flight at once, so the order in which they arrive is not guaranteed.
        /// </summary>
        public void SetQueryPropertyAsync(int Handle, int QueryHandle, int PropertyKey, string PropertyValue, object userState) {
            if ((this.SetQueryPropertyOperationCompleted == null)) {
                this.SetQueryPropertyOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSetQueryPropertyOperationCompleted);
            }
            this.InvokeAsync("SetQueryProperty", new object[] {
                        Handle,
                        QueryHandle,
                        PropertyKey,
                        PropertyValue}, this.SetQueryPropertyOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises SetQueryPropertyCompleted once the property call ends, if anyone subscribed.
        /// </summary>
        private void OnSetQueryPropertyOperationCompleted(object arg) {
            if ((this.SetQueryPropertyCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SetQueryPropertyCompleted(this, new SetQueryPropertyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// QueryName comes before QueryHandle here, unlike the other query operations, which put
        /// QueryHandle second.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#SaveQuery", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int SaveQuery(int Handle, string QueryName, int QueryHandle) {
            // The array follows the unusual order Handle, QueryName, QueryHandle; keep it in step
            // with the signature if either changes.
            object[] results = this.Invoke("SaveQuery", new object[] {
                        Handle,
                        QueryName,
                        QueryHandle});
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Overload without userState for SaveQuery.
        /// </summary>
        public void SaveQueryAsync(int Handle, string QueryName, int QueryHandle) {
            this.SaveQueryAsync(Handle, QueryName, QueryHandle, null);
        }
        
        /// <summary>
        /// Same argument order as the synchronous call, with QueryName second.
        /// </summary>
        public void SaveQueryAsync(int Handle, string QueryName, int QueryHandle, object userState) {
            if ((this.SaveQueryOperationCompleted == null)) {
                this.SaveQueryOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSaveQueryOperationCompleted);
            }
            this.InvokeAsync("SaveQuery", new object[] {
                        Handle,
                        QueryName,
                        QueryHandle}, this.SaveQueryOperationCompleted, userState);
        }
        
        /// <summary>
        /// Forwards the SaveQuery outcome, including any exception in Error, to SaveQueryCompleted
        /// handlers.
        /// </summary>
        private void OnSaveQueryOperationCompleted(object arg) {
            if ((this.SaveQueryCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SaveQueryCompleted(this, new SaveQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Takes the same three arguments as AddPartCharacteristicListToQuery but calls the
        /// ExecuteQuery operation.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#ExecuteQuery", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int ExecuteQuery(int Handle, int QueryHandle, string Part_Char_List) {
            // Blocks for as long as the server needs to run the query; the proxy's Timeout
            // property bounds this wait.
            object[] results = this.Invoke("ExecuteQuery", new object[] {
                        Handle,
                        QueryHandle,
                        Part_Char_List});
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Overload without userState for ExecuteQuery.
        /// </summary>
        public void ExecuteQueryAsync(int Handle, int QueryHandle, string Part_Char_List) {
            this.ExecuteQueryAsync(Handle, QueryHandle, Part_Char_List, null);
        }
        
        /// <summary>
        /// Starting the query this way keeps the calling thread free while it runs; its int result
        /// comes back only through ExecuteQueryCompleted.
        /// </summary>
        public void ExecuteQueryAsync(int Handle, int QueryHandle, string Part_Char_List, object userState) {
            if ((this.ExecuteQueryOperationCompleted == null)) {
                this.ExecuteQueryOperationCompleted = new System.Threading.SendOrPostCallback(this.OnExecuteQueryOperationCompleted);
            }
            this.InvokeAsync("ExecuteQuery", new object[] {
                        Handle,
                        QueryHandle,
                        Part_Char_List}, this.ExecuteQueryOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises ExecuteQueryCompleted with the raw results array and status of the finished call.
        /// </summary>
        private void OnExecuteQueryOperationCompleted(object arg) {
            if ((this.ExecuteQueryCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ExecuteQueryCompleted(this, new ExecuteQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Extended form of ExecuteQuery that adds two booleans, ReadWrite and LoadValues, sent as
        /// SOAP booleans after Part_Char_List.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#ExecuteQuery_Ext", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int ExecuteQuery_Ext(int Handle, int QueryHandle, string Part_Char_List, bool ReadWrite, bool LoadValues) {
            // Five arguments in declared order; the two flags are passed as given, with no
            // defaults applied on the client.
            object[] results = this.Invoke("ExecuteQuery_Ext", new object[] {
                        Handle,
                        QueryHandle,
                        Part_Char_List,
                        ReadWrite,
                        LoadValues});
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Overload without userState for ExecuteQuery_Ext.
        /// </summary>
        public void ExecuteQuery_ExtAsync(int Handle, int QueryHandle, string Part_Char_List, bool ReadWrite, bool LoadValues) {
            this.ExecuteQuery_ExtAsync(Handle, QueryHandle, Part_Char_List, ReadWrite, LoadValues, null);
        }
        
        /// <summary>
        /// Uses its own cached delegate, separate from ExecuteQuery's, so the two operations raise
        /// different events.
        /// </summary>
        public void ExecuteQuery_ExtAsync(int Handle, int QueryHandle, string Part_Char_List, bool ReadWrite, bool LoadValues, object userState) {
            if ((this.ExecuteQuery_ExtOperationCompleted == null)) {
                this.ExecuteQuery_ExtOperationCompleted = new System.Threading.SendOrPostCallback(this.OnExecuteQuery_ExtOperationCompleted);
            }
            this.InvokeAsync("ExecuteQuery_Ext", new object[] {
                        Handle,
                        QueryHandle,
                        Part_Char_List,
                        ReadWrite,
                        LoadValues}, this.ExecuteQuery_ExtOperationCompleted, userState);
        }
        
        /// <summary>
        /// Forwards the ExecuteQuery_Ext outcome to ExecuteQuery_ExtCompleted subscribers.
        /// </summary>
        private void OnExecuteQuery_ExtOperationCompleted(object arg) {
            if ((this.ExecuteQuery_ExtCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ExecuteQuery_ExtCompleted(this, new ExecuteQuery_ExtCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Has an out parameter, so the reply holds two values: the int status and the KResultList
        /// string.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetFirstPartQuery", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetFirstPartQuery(int Handle, int QueryHandle, string KFieldList, out string KResultList) {
            // KResultList is not sent; only the input parameters go into the request array.
            object[] results = this.Invoke("GetFirstPartQuery", new object[] {
                        Handle,
                        QueryHandle,
                        KFieldList});
            // Out parameters follow the return value in the results array, so index 1 holds
            // KResultList and index 0 the return value.
            KResultList = ((string)(results[1]));
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Async form takes no out parameter; KResultList can only be read from the completion
        /// event's results.
        /// </summary>
        public void GetFirstPartQueryAsync(int Handle, int QueryHandle, string KFieldList) {
            this.GetFirstPartQueryAsync(Handle, QueryHandle, KFieldList, null);
        }
        
        /// <summary>
        /// Sends KFieldList along with the handles; the returned list is produced by the server.
        /// </summary>
        public void GetFirstPartQueryAsync(int Handle, int QueryHandle, string KFieldList, object userState) {
            if ((this.GetFirstPartQueryOperationCompleted == null)) {
                this.GetFirstPartQueryOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetFirstPartQueryOperationCompleted);
            }
            this.InvokeAsync("GetFirstPartQuery", new object[] {
                        Handle,
                        QueryHandle,
                        KFieldList}, this.GetFirstPartQueryOperationCompleted, userState);
        }
        
        /// <summary>
        /// The GetFirstPartQueryCompleted args receive the whole results array, which carries both
        /// the int and KResultList.
        /// </summary>
        private void OnGetFirstPartQueryOperationCompleted(object arg) {
            if ((this.GetFirstPartQueryCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetFirstPartQueryCompleted(this, new GetFirstPartQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Takes no field list; nothing on the client supplies one, so any fields chosen by an
        /// earlier GetFirstPartQuery call apply only if the server remembers them for this
        /// QueryHandle.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetNextPartQuery", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetNextPartQuery(int Handle, int QueryHandle, out string KResultList) {
            // Only the two handles are sent; every GetNextPartQuery call sends the same request
            // for a given pair.
            object[] results = this.Invoke("GetNextPartQuery", new object[] {
                        Handle,
                        QueryHandle});
            // Read from index 1 for the same reason as in GetFirstPartQuery.
            KResultList = ((string)(results[1]));
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Overload without userState for GetNextPartQuery.
        /// </summary>
        public void GetNextPartQueryAsync(int Handle, int QueryHandle) {
            this.GetNextPartQueryAsync(Handle, QueryHandle, null);
        }
        
        /// <summary>
        /// Several overlapping calls on one QueryHandle can finish in any order, so a
        /// result-by-result walk is easier to follow with the synchronous form.
        /// </summary>
        public void GetNextPartQueryAsync(int Handle, int QueryHandle, object userState) {
            if ((this.GetNextPartQueryOperationCompleted == null)) {
                this.GetNextPartQueryOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetNextPartQueryOperationCompleted);
            }
            this.InvokeAsync("GetNextPartQuery", new object[] {
                        Handle,
                        QueryHandle}, this.GetNextPartQueryOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises GetNextPartQueryCompleted with the results array holding the status and
        /// KResultList.
        /// </summary>
        private void OnGetNextPartQueryOperationCompleted(object arg) {
            if ((this.GetNextPartQueryCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetNextPartQueryCompleted(this, new GetNextPartQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Num is passed as given; negative or zero values are not checked here.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#SkipPartQuery", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int SkipPartQuery(int Handle, int QueryHandle, int Num, out string KResultList) {
            // Num follows the handles in the request, as in the signature.
            object[] results = this.Invoke("SkipPartQuery", new object[] {
                        Handle,
                        QueryHandle,
                        Num});
            // Like the other cursor calls, KResultList comes back at index 1.
            KResultList = ((string)(results[1]));
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Overload without userState for SkipPartQuery.
        /// </summary>
        public void SkipPartQueryAsync(int Handle, int QueryHandle, int Num) {
            this.SkipPartQueryAsync(Handle, QueryHandle, Num, null);
        }
        
        /// <summary>
        /// Starts SkipPartQuery through its own cached callback.
        /// </summary>
        public void SkipPartQueryAsync(int Handle, int QueryHandle, int Num, object userState) {
            if ((this.SkipPartQueryOperationCompleted == null)) {
                this.SkipPartQueryOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSkipPartQueryOperationCompleted);
            }
            this.InvokeAsync("SkipPartQuery", new object[] {
                        Handle,
                        QueryHandle,
                        Num}, this.SkipPartQueryOperationCompleted, userState);
        }
        
        /// <summary>
        /// Forwards the SkipPartQuery outcome to SkipPartQueryCompleted handlers.
        /// </summary>
        private void OnSkipPartQueryOperationCompleted(object arg) {
            if ((this.SkipPartQueryCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SkipPartQueryCompleted(this, new SkipPartQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Adds Part_Key before KFieldList, so this call lists characteristics for one part key
        /// inside the query's results.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetFirstCharQuery", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetFirstCharQuery(int Handle, int QueryHandle, int Part_Key, string KFieldList, out string KResultList) {
            // The order Handle, QueryHandle, Part_Key, KFieldList must match the SOAP parameter
            // order of GetFirstCharQuery.
            object[] results = this.Invoke("GetFirstCharQuery", new object[] {
                        Handle,
                        QueryHandle,
                        Part_Key,
                        KFieldList});
            // KResultList is taken from index 1, after the int return value at index 0.
            KResultList = ((string)(results[1]));
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Overload without userState for GetFirstCharQuery.
        /// </summary>
        public void GetFirstCharQueryAsync(int Handle, int QueryHandle, int Part_Key, string KFieldList) {
            this.GetFirstCharQueryAsync(Handle, QueryHandle, Part_Key, KFieldList, null);
        }
        
        /// <summary>
        /// Part_Key is forwarded unchanged; it is not checked against earlier part results on the
        /// client.
        /// </summary>
        public void GetFirstCharQueryAsync(int Handle, int QueryHandle, int Part_Key, string KFieldList, object userState) {
            if ((this.GetFirstCharQueryOperationCompleted == null)) {
                this.GetFirstCharQueryOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetFirstCharQueryOperationCompleted);
            }
            this.InvokeAsync("GetFirstCharQuery", new object[] {
                        Handle,
                        QueryHandle,
                        Part_Key,
                        KFieldList}, this.GetFirstCharQueryOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises GetFirstCharQueryCompleted with both returned values in the results array.
        /// </summary>
        private void OnGetFirstCharQueryOperationCompleted(object arg) {
            if ((this.GetFirstCharQueryCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetFirstCharQueryCompleted(this, new GetFirstCharQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Takes no Part_Key, so the part it continues with comes only from the server's state for
        /// this QueryHandle.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetNextCharQuery", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetNextCharQuery(int Handle, int QueryHandle, out string KResultList) {
            // Request with just the two handles, like GetNextPartQuery but under the
            // GetNextCharQuery operation name.
            object[] results = this.Invoke("GetNextCharQuery", new object[] {
                        Handle,
                        QueryHandle});
            // Index 1 is KResultList, as in the other out-parameter calls.
            KResultList = ((string)(results[1]));
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Overload without userState for GetNextCharQuery.
        /// </summary>
        public void GetNextCharQueryAsync(int Handle, int QueryHandle) {
            this.GetNextCharQueryAsync(Handle, QueryHandle, null);
        }
        
        /// <summary>
        /// Starts GetNextCharQuery through its cached delegate.
        /// </summary>
        public void GetNextCharQueryAsync(int Handle, int QueryHandle, object userState) {
            if ((this.GetNextCharQueryOperationCompleted == null)) {
                this.GetNextCharQueryOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetNextCharQueryOperationCompleted);
            }
            this.InvokeAsync("GetNextCharQuery", new object[] {
                        Handle,
                        QueryHandle}, this.GetNextCharQueryOperationCompleted, userState);
        }
        
        /// <summary>
        /// Forwards the GetNextCharQuery outcome to GetNextCharQueryCompleted subscribers.
        /// </summary>
        private void OnGetNextCharQueryOperationCompleted(object arg) {
            if ((this.GetNextCharQueryCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetNextCharQueryCompleted(this, new GetNextCharQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same shape as SkipPartQuery, but calls the SkipCharQuery operation.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#SkipCharQuery", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int SkipCharQuery(int Handle, int QueryHandle, int Num, out string KResultList) {
            // Num goes third, after both handles.
            object[] results = this.Invoke("SkipCharQuery", new object[] {
                        Handle,
                        QueryHandle,
                        Num});
            // KResultList again comes from index 1.
            KResultList = ((string)(results[1]));
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Overload without userState for SkipCharQuery.
        /// </summary>
        public void SkipCharQueryAsync(int Handle, int QueryHandle, int Num) {
            this.SkipCharQueryAsync(Handle, QueryHandle, Num, null);
        }
        
        /// <summary>
        /// Starts SkipCharQuery without blocking.
        /// </summary>
        public void SkipCharQueryAsync(int Handle, int QueryHandle, int Num, object userState) {
            if ((this.SkipCharQueryOperationCompleted == null)) {
                this.SkipCharQueryOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSkipCharQueryOperationCompleted);
            }
            this.InvokeAsync("SkipCharQuery", new object[] {
                        Handle,
                        QueryHandle,
                        Num}, this.SkipCharQueryOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises SkipCharQueryCompleted when the skip finishes.
        /// </summary>
        private void OnSkipCharQueryOperationCompleted(object arg) {
            if ((this.SkipCharQueryCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SkipCharQueryCompleted(this, new SkipCharQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Narrowest of the cursor calls: it needs both Part_Key and Char_Key before KFieldList.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetFirstValueQuery", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetFirstValueQuery(int Handle, int QueryHandle, int Part_Key, int Char_Key, string KFieldList, out string KResultList) {
            // Five inputs in signature order; swapping Part_Key and Char_Key would go unnoticed
            // here, since both are ints.
            object[] results = this.Invoke("GetFirstValueQuery", new object[] {
                        Handle,
                        QueryHandle,
                        Part_Key,
                        Char_Key,
                        KFieldList});
            // The value list comes from index 1, after the int status at index 0.
            KResultList = ((string)(results[1]));
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Overload without userState for GetFirstValueQuery.
        /// </summary>
        public void GetFirstValueQueryAsync(int Handle, int QueryHandle, int Part_Key, int Char_Key, string KFieldList) {
            this.GetFirstValueQueryAsync(Handle, QueryHandle, Part_Key, Char_Key, KFieldList, null);
        }
        
        /// <summary>
        /// Forwards Part_Key and Char_Key unchanged to the async call.
        /// </summary>
        public void GetFirstValueQueryAsync(int Handle, int QueryHandle, int Part_Key, int Char_Key, string KFieldList, object userState) {
            if ((this.GetFirstValueQueryOperationCompleted == null)) {
                this.GetFirstValueQueryOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetFirstValueQueryOperationCompleted);
            }
            this.InvokeAsync("GetFirstValueQuery", new object[] {
                        Handle,
                        QueryHandle,
                        Part_Key,
                        Char_Key,
                        KFieldList}, this.GetFirstValueQueryOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises GetFirstValueQueryCompleted carrying the status and KResultList in the results
        /// array.
        /// </summary>
        private void OnGetFirstValueQueryOperationCompleted(object arg) {
            if ((this.GetFirstValueQueryCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetFirstValueQueryCompleted(this, new GetFirstValueQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Only the two handles are sent; which part and characteristic it continues with comes
        /// from the server's state for this QueryHandle.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetNextValueQuery", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetNextValueQuery(int Handle, int QueryHandle, out string KResultList) {
            // The request array matches the two-parameter signature.
            object[] results = this.Invoke("GetNextValueQuery", new object[] {
                        Handle,
                        QueryHandle});
            // KResultList is read from index 1.
            KResultList = ((string)(results[1]));
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Overload without userState for GetNextValueQuery.
        /// </summary>
        public void GetNextValueQueryAsync(int Handle, int QueryHandle) {
            this.GetNextValueQueryAsync(Handle, QueryHandle, null);
        }
        
        /// <summary>
        /// Starts GetNextValueQuery with its cached callback.
        /// </summary>
        public void GetNextValueQueryAsync(int Handle, int QueryHandle, object userState) {
            if ((this.GetNextValueQueryOperationCompleted == null)) {
                this.GetNextValueQueryOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetNextValueQueryOperationCompleted);
            }
            this.InvokeAsync("GetNextValueQuery", new object[] {
                        Handle,
                        QueryHandle}, this.GetNextValueQueryOperationCompleted, userState);
        }
        
        /// <summary>
        /// Forwards the GetNextValueQuery outcome to GetNextValueQueryCompleted handlers.
        /// </summary>
        private void OnGetNextValueQueryOperationCompleted(object arg) {
            if ((this.GetNextValueQueryCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetNextValueQueryCompleted(this, new GetNextValueQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Value-level counterpart of SkipPartQuery and SkipCharQuery, with the same three inputs
        /// and an out list.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#SkipValueQuery", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int SkipValueQuery(int Handle, int QueryHandle, int Num, out string KResultList) {
            // Num follows the two handles.
            object[] results = this.Invoke("SkipValueQuery", new object[] {
                        Handle,
                        QueryHandle,
                        Num});
            // Index 1 holds KResultList, as for every Skip call.
            KResultList = ((string)(results[1]));
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Overload without userState for SkipValueQuery.
        /// </summary>
        public void SkipValueQueryAsync(int Handle, int QueryHandle, int Num) {
            this.SkipValueQueryAsync(Handle, QueryHandle, Num, null);
        }
        
        /// <summary>
        /// Starts SkipValueQuery without blocking.
        /// </summary>
        public void SkipValueQueryAsync(int Handle, int QueryHandle, int Num, object userState) {
            if ((this.SkipValueQueryOperationCompleted == null)) {
                this.SkipValueQueryOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSkipValueQueryOperationCompleted);
            }
            this.InvokeAsync("SkipValueQuery", new object[] {
                        Handle,
                        QueryHandle,
                        Num}, this.SkipValueQueryOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises SkipValueQueryCompleted once the call returns.
        /// </summary>
        private void OnSkipValueQueryOperationCompleted(object arg) {
            if ((this.SkipValueQueryCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SkipValueQueryCompleted(this, new SkipValueQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Sends only the two handles and returns the int status; nothing on the client clears or
        /// tracks QueryHandle afterwards.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#FreeQuery", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int FreeQuery(int Handle, int QueryHandle) {
            // A failed call throws here, so a caller that frees queries in a finally block should
            // expect exceptions from this line.
            object[] results = this.Invoke("FreeQuery", new object[] {
                        Handle,
                        QueryHandle});
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Overload without userState for FreeQuery.
        /// </summary>
        public void FreeQueryAsync(int Handle, int QueryHandle) {
            this.FreeQueryAsync(Handle, QueryHandle, null);
        }
        
        /// <summary>
        /// If this call is started asynchronously, later code on the same QueryHandle can run
        /// before the server has processed the free.
        /// </summary>
        public void FreeQueryAsync(int Handle, int QueryHandle, object userState) {
            if ((this.FreeQueryOperationCompleted == null)) {
                this.FreeQueryOperationCompleted = new System.Threading.SendOrPostCallback(this.OnFreeQueryOperationCompleted);
            }
            this.InvokeAsync("FreeQuery", new object[] {
                        Handle,
                        QueryHandle}, this.FreeQueryOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises FreeQueryCompleted with the int status in Results.
        /// </summary>
        private void OnFreeQueryOperationCompleted(object arg) {
            if ((this.FreeQueryCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.FreeQueryCompleted(this, new FreeQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Takes only Handle, not a QueryHandle, so it does not act on any one query.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetFirstFilterName", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetFirstFilterName(int Handle, out string FilterName) {
            // The request array holds a single element.
            object[] results = this.Invoke("GetFirstFilterName", new object[] {
                        Handle});
            // FilterName is the out parameter and so sits at index 1, after the int return value.
            FilterName = ((string)(results[1]));
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Overload without userState for GetFirstFilterName.
        /// </summary>
        public void GetFirstFilterNameAsync(int Handle) {
            this.GetFirstFilterNameAsync(Handle, null);
        }
        
        /// <summary>
        /// The FilterName string is available only from the completion event's results.
        /// </summary>
        public void GetFirstFilterNameAsync(int Handle, object userState) {
            if ((this.GetFirstFilterNameOperationCompleted == null)) {
                this.GetFirstFilterNameOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetFirstFilterNameOperationCompleted);
            }
            this.InvokeAsync("GetFirstFilterName", new object[] {
                        Handle}, this.GetFirstFilterNameOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises GetFirstFilterNameCompleted with the status and FilterName in the results array.
        /// </summary>
        private void OnGetFirstFilterNameOperationCompleted(object arg) {
            if ((this.GetFirstFilterNameCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetFirstFilterNameCompleted(this, new GetFirstFilterNameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
    }
}
