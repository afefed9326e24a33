/*
 * Client-side proxy methods that call operations of a SOAP web service over HTTP in RPC style,
 * most of them offered both as a blocking call and as an event-based asynchronous call. A blocking
 * method packs its arguments into an object array in signature order, passes it to Invoke with its
 * own method name, and unpacks the returned array: index 0 is the integer Result and the following
 * indexes fill the out parameters in declaration order. An asynchronous method lazily creates and
 * caches a SendOrPostCallback, starts InvokeAsync with it, and the matching private handler turns
 * the InvokeCompletedEventArgs into a typed completed event. The First/Next pairs send only a
 * handle, a module, or a tool and id, so this client keeps no enumeration position between calls.
 */
namespace WELDETRO.RENSATROService {
    using System.Web.Services;
    using System.Web.Services.Protocols;
    
    
    public partial class IQdas_Web_Serviceservice : System.Web.Services.Protocols.SoapHttpClientProtocol {

        /// <summary>
        /// Convenience overload that forwards with a null user state; callers that start several of
        /// these calls at once then get completions they cannot tell apart by UserState.
        /// </summary>
        public void GetValueInfoAsync(int Handle, int KField, int Part_Nr, int Char_Nr, int Value_Nr, byte bTransformation) {
            this.GetValueInfoAsync(Handle, KField, Part_Nr, Char_Nr, Value_Nr, bTransformation, null);
        }
        
        /// <summary>
        /// Full asynchronous entry point: returns as soon as the request is queued, and the outcome
        /// arrives later through the completed event rather than as a return value or thrown
        /// exception.
        /// </summary>
        public void GetValueInfoAsync(int Handle, int KField, int Part_Nr, int Char_Nr, int Value_Nr, byte bTransformation, object userState) {
            // The callback delegate is created on the first asynchronous call only and then reused
            // for every later call on this instance, so repeated calls do not allocate a new
            // delegate each time.
            if ((this.GetValueInfoOperationCompleted == null)) {
                // The delegate points at the private handler below; InvokeAsync calls it once the
                // response, a fault or a cancellation is known.
                this.GetValueInfoOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetValueInfoOperationCompleted);
            }
            // InvokeAsync captures the caller's SynchronizationContext, so on a UI thread the
            // completion is posted back to that thread. The six arguments must stay in signature
            // order, and the byte is boxed as a byte, not widened to int.
            this.InvokeAsync("GetValueInfo", new object[] {
                        Handle,
                        KField,
                        Part_Nr,
                        Char_Nr,
                        Value_Nr,
                        bTransformation}, this.GetValueInfoOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs once per finished asynchronous call; arg is the InvokeCompletedEventArgs built by
        /// InvokeAsync.
        /// </summary>
        private void OnGetValueInfoOperationCompleted(object arg) {
            // With no subscriber the results, any error and the cancelled flag are dropped here,
            // since nothing else reads them.
            if ((this.GetValueInfoCompleted != null)) {
                // The cast is always valid for callbacks that come from InvokeAsync, which is the
                // only place this handler is registered.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results is the same object array a blocking call would unpack, passed on
                // unconverted together with Error, Cancelled and the caller's UserState.
                this.GetValueInfoCompleted(this, new GetValueInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// The first argument becomes the SOAPAction header; RPC style wraps the parameters in an
        /// element named after the operation in the request namespace, and each parameter element
        /// takes its C# parameter name.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#SetKey", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int SetKey(int Handle, int PartNr, int CharNr, int GroupNr, int ValueNr, int Key, int SubKey, string Data, int CharRange) {
            // Invoke finds the method to serialize by the string name, so the string must equal
            // this method's name. All nine inputs go out positionally; a SOAP fault surfaces as
            // SoapException and a transport failure as WebException, both thrown from here.
            object[] results = this.Invoke("SetKey", new object[] {
                        Handle,
                        PartNr,
                        CharNr,
                        GroupNr,
                        ValueNr,
                        Key,
                        SubKey,
                        Data,
                        CharRange});
            // SetKey has no out parameters, so only index 0, the Result element, is read; the cast
            // unboxes and fails with InvalidCastException if that element did not deserialize as
            // int.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Forwards the nine SetKey arguments unchanged with a null user state.
        /// </summary>
        public void SetKeyAsync(int Handle, int PartNr, int CharNr, int GroupNr, int ValueNr, int Key, int SubKey, string Data, int CharRange) {
            this.SetKeyAsync(Handle, PartNr, CharNr, GroupNr, ValueNr, Key, SubKey, Data, CharRange, null);
        }
        
        /// <summary>
        /// Same nine arguments as the blocking SetKey; the result code reaches the caller only
        /// through SetKeyCompleted.
        /// </summary>
        public void SetKeyAsync(int Handle, int PartNr, int CharNr, int GroupNr, int ValueNr, int Key, int SubKey, string Data, int CharRange, object userState) {
            // Lazy, one-time creation of the shared completion callback for SetKey.
            if ((this.SetKeyOperationCompleted == null)) {
                this.SetKeyOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSetKeyOperationCompleted);
            }
            // Argument order here must match the blocking SetKey exactly, because both map onto
            // the same SOAP operation by position.
            this.InvokeAsync("SetKey", new object[] {
                        Handle,
                        PartNr,
                        CharNr,
                        GroupNr,
                        ValueNr,
                        Key,
                        SubKey,
                        Data,
                        CharRange}, this.SetKeyOperationCompleted, userState);
        }
        
        /// <summary>
        /// Converts the generic completion into SetKeyCompleted; without a subscriber the result
        /// code is lost.
        /// </summary>
        private void OnSetKeyOperationCompleted(object arg) {
            if ((this.SetKeyCompleted != null)) {
                // arg always comes from InvokeAsync, so this cast holds.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results still holds the Result value at index 0, as in the blocking call.
                this.SetKeyCompleted(this, new SetKeyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same RPC mapping; only the four input parameters are sent, while the three out
        /// parameters appear in the response only.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetFirstChildNode", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetFirstChildNode(int Handle, int PartNo_Parent, int GroupNo_Parent, int CharNo_Parent, out int PartNo, out int GroupNo, out int CharNo) {
            // The out parameters are left out of the request array; Invoke serializes only the
            // four in parameters.
            object[] results = this.Invoke("GetFirstChildNode", new object[] {
                        Handle,
                        PartNo_Parent,
                        GroupNo_Parent,
                        CharNo_Parent});
            // The response array is ordered Result, PartNo, GroupNo, CharNo; for a response of {0,
            // 3, 1, 7} this sets PartNo to 3, GroupNo to 1 and CharNo to 7 and returns 0.
            PartNo = ((int)(results[1]));
            // Every out parameter has to be assigned before the method returns, which is why all
            // three are filled ahead of the return.
            GroupNo = ((int)(results[2]));
            CharNo = ((int)(results[3]));
            // Index 0 is the Result element named in the return attribute above.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Forwards the parent triple with a null user state.
        /// </summary>
        public void GetFirstChildNodeAsync(int Handle, int PartNo_Parent, int GroupNo_Parent, int CharNo_Parent) {
            this.GetFirstChildNodeAsync(Handle, PartNo_Parent, GroupNo_Parent, CharNo_Parent, null);
        }
        
        /// <summary>
        /// Asynchronous form; the child triple is reachable through the completed event's results,
        /// not through out parameters.
        /// </summary>
        public void GetFirstChildNodeAsync(int Handle, int PartNo_Parent, int GroupNo_Parent, int CharNo_Parent, object userState) {
            // One-time creation of the callback for this operation.
            if ((this.GetFirstChildNodeOperationCompleted == null)) {
                this.GetFirstChildNodeOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetFirstChildNodeOperationCompleted);
            }
            // Only the handle and the parent triple are sent, as in the blocking call.
            this.InvokeAsync("GetFirstChildNode", new object[] {
                        Handle,
                        PartNo_Parent,
                        GroupNo_Parent,
                        CharNo_Parent}, this.GetFirstChildNodeOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises GetFirstChildNodeCompleted with the raw results, whose order matches the blocking
        /// call: Result, then the three child numbers.
        /// </summary>
        private void OnGetFirstChildNodeOperationCompleted(object arg) {
            if ((this.GetFirstChildNodeCompleted != null)) {
                // Cast is safe by construction, since only InvokeAsync calls this handler.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The user state passed to the asynchronous call comes back unchanged here, so
                // callers can match request and response.
                this.GetFirstChildNodeCompleted(this, new GetFirstChildNodeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same RPC mapping as the child lookup, sharing its shape of four inputs and three int
        /// outputs.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetNextSiblingNode", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetNextSiblingNode(int Handle, int PartNo_Current, int GroupNo_Current, int CharNo_Current, out int PartNo, out int GroupNo, out int CharNo) {
            // The current node's triple goes in; the three out parameters are not sent.
            object[] results = this.Invoke("GetNextSiblingNode", new object[] {
                        Handle,
                        PartNo_Current,
                        GroupNo_Current,
                        CharNo_Current});
            // The output triple has the same three-int shape as the input triple, so a returned
            // PartNo, GroupNo and CharNo can be fed straight back as the next current node.
            PartNo = ((int)(results[1]));
            GroupNo = ((int)(results[2]));
            CharNo = ((int)(results[3]));
            // Result at index 0 is returned unchanged; the proxy does not inspect it.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null user state.
        /// </summary>
        public void GetNextSiblingNodeAsync(int Handle, int PartNo_Current, int GroupNo_Current, int CharNo_Current) {
            this.GetNextSiblingNodeAsync(Handle, PartNo_Current, GroupNo_Current, CharNo_Current, null);
        }
        
        /// <summary>
        /// Asynchronous form of the sibling lookup; the next triple arrives in the event's results.
        /// </summary>
        public void GetNextSiblingNodeAsync(int Handle, int PartNo_Current, int GroupNo_Current, int CharNo_Current, object userState) {
            // Lazy, one-time creation of the callback.
            if ((this.GetNextSiblingNodeOperationCompleted == null)) {
                this.GetNextSiblingNodeOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetNextSiblingNodeOperationCompleted);
            }
            // Inputs mirror the blocking call's four in parameters, in the same order.
            this.InvokeAsync("GetNextSiblingNode", new object[] {
                        Handle,
                        PartNo_Current,
                        GroupNo_Current,
                        CharNo_Current}, this.GetNextSiblingNodeOperationCompleted, userState);
        }
        
        /// <summary>
        /// Turns the completion into GetNextSiblingNodeCompleted; with no subscriber nothing is
        /// reported.
        /// </summary>
        private void OnGetNextSiblingNodeOperationCompleted(object arg) {
            if ((this.GetNextSiblingNodeCompleted != null)) {
                // Cast holds because the callback is registered only through InvokeAsync.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The results array passes through unchanged, index 0 first.
                this.GetNextSiblingNodeCompleted(this, new GetNextSiblingNodeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same RPC mapping; five int inputs and one string output.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetQSStatText", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetQSStatText(int Handle, int TextGroup, int TextKey, int TextSubKey, int SingularPlural, out string Text) {
            // Five ints go out; the out string is not part of the request.
            object[] results = this.Invoke("GetQSStatText", new object[] {
                        Handle,
                        TextGroup,
                        TextKey,
                        TextSubKey,
                        SingularPlural});
            // The response array is ordered Result, Text; the text must be assigned before the
            // return because it is an out parameter.
            Text = ((string)(results[1]));
            // Only the Result code is returned; the text reaches the caller through the out
            // parameter.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Forwards the five keys with a null user state.
        /// </summary>
        public void GetQSStatTextAsync(int Handle, int TextGroup, int TextKey, int TextSubKey, int SingularPlural) {
            this.GetQSStatTextAsync(Handle, TextGroup, TextKey, TextSubKey, SingularPlural, null);
        }
        
        /// <summary>
        /// Asynchronous form; the text comes back in the event's results at index 1.
        /// </summary>
        public void GetQSStatTextAsync(int Handle, int TextGroup, int TextKey, int TextSubKey, int SingularPlural, object userState) {
            // One-time creation of the callback.
            if ((this.GetQSStatTextOperationCompleted == null)) {
                this.GetQSStatTextOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetQSStatTextOperationCompleted);
            }
            // Argument order must match the blocking call, since both map onto the same operation.
            this.InvokeAsync("GetQSStatText", new object[] {
                        Handle,
                        TextGroup,
                        TextKey,
                        TextSubKey,
                        SingularPlural}, this.GetQSStatTextOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises the text completion event, or does nothing when no one is subscribed.
        /// </summary>
        private void OnGetQSStatTextOperationCompleted(object arg) {
            if ((this.GetQSStatTextCompleted != null)) {
                // Cast is valid because only InvokeAsync triggers this handler.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results keeps the order Result, Text.
                this.GetQSStatTextCompleted(this, new GetQSStatTextCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same RPC mapping; the property value travels as a string regardless of what the key
        /// refers to.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#SetProperty", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int SetProperty(int Handle, int Prop_Key, string Prop_Value) {
            // Three inputs, no out parameters.
            object[] results = this.Invoke("SetProperty", new object[] {
                        Handle,
                        Prop_Key,
                        Prop_Value});
            // Only the Result code at index 0 exists to read here.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null user state.
        /// </summary>
        public void SetPropertyAsync(int Handle, int Prop_Key, string Prop_Value) {
            this.SetPropertyAsync(Handle, Prop_Key, Prop_Value, null);
        }
        
        /// <summary>
        /// Asynchronous form of SetProperty.
        /// </summary>
        public void SetPropertyAsync(int Handle, int Prop_Key, string Prop_Value, object userState) {
            // One-time creation of the callback.
            if ((this.SetPropertyOperationCompleted == null)) {
                this.SetPropertyOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSetPropertyOperationCompleted);
            }
            // Handle, key and value in the same order as the blocking call.
            this.InvokeAsync("SetProperty", new object[] {
                        Handle,
                        Prop_Key,
                        Prop_Value}, this.SetPropertyOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises SetPropertyCompleted; the result code is lost without a subscriber.
        /// </summary>
        private void OnSetPropertyOperationCompleted(object arg) {
            if ((this.SetPropertyCompleted != null)) {
                // Cast holds by construction.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results holds only the Result value.
                this.SetPropertyCompleted(this, new SetPropertyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same RPC mapping; one input and three outputs.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetFirstLanguage", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetFirstLanguage(int Handle, out string language_str, out string language_shortStr, out int language) {
            // Only the handle is sent, so nothing in this request marks a position; a later
            // GetNextLanguage call sends the same lone handle.
            object[] results = this.Invoke("GetFirstLanguage", new object[] {
                        Handle});
            // The response array is ordered Result, language_str, language_shortStr, language; for
            // {0, "A", "B", 5} this yields the two strings "A" and "B", the number 5, and returns
            // 0.
            language_str = ((string)(results[1]));
            language_shortStr = ((string)(results[2]));
            // Index 3 is unboxed as int, unlike the two strings before it.
            language = ((int)(results[3]));
            // Result code from index 0.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null user state.
        /// </summary>
        public void GetFirstLanguageAsync(int Handle) {
            this.GetFirstLanguageAsync(Handle, null);
        }
        
        /// <summary>
        /// Asynchronous form; the three language values come back in the event's results at indexes
        /// 1 to 3.
        /// </summary>
        public void GetFirstLanguageAsync(int Handle, object userState) {
            // One-time creation of the callback.
            if ((this.GetFirstLanguageOperationCompleted == null)) {
                this.GetFirstLanguageOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetFirstLanguageOperationCompleted);
            }
            // Only the handle is sent, as in the blocking call.
            this.InvokeAsync("GetFirstLanguage", new object[] {
                        Handle}, this.GetFirstLanguageOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises GetFirstLanguageCompleted, or nothing without a subscriber.
        /// </summary>
        private void OnGetFirstLanguageOperationCompleted(object arg) {
            if ((this.GetFirstLanguageCompleted != null)) {
                // Cast is valid by construction.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results passes through unchanged with the same index layout.
                this.GetFirstLanguageCompleted(this, new GetFirstLanguageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same RPC mapping; the three int inputs take the place of the handle.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetFirstLanguageExt", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetFirstLanguageExt(int WeldeTroTool, int WeldeTroID, int Modul, out string language_str, out string language_shortStr, out int language) {
            // This variant identifies the caller by WeldeTroTool and WeldeTroID plus a module number
            // instead of a handle. It is usable where no handle is available.
            object[] results = this.Invoke("GetFirstLanguageExt", new object[] {
                        WeldeTroTool,
                        WeldeTroID,
                        Modul});
            // The output layout matches GetFirstLanguage: two strings at indexes 1 and 2, an int
            // at index 3.
            language_str = ((string)(results[1]));
            language_shortStr = ((string)(results[2]));
            language = ((int)(results[3]));
            // Result code at index 0.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Forwards tool, id and module with a null user state.
        /// </summary>
        public void GetFirstLanguageExtAsync(int WeldeTroTool, int WeldeTroID, int Modul) {
            this.GetFirstLanguageExtAsync(WeldeTroTool, WeldeTroID, Modul, null);
        }
        
        /// <summary>
        /// Asynchronous form of the handle-free language lookup.
        /// </summary>
        public void GetFirstLanguageExtAsync(int WeldeTroTool, int WeldeTroID, int Modul, object userState) {
            // One-time creation of the callback.
            if ((this.GetFirstLanguageExtOperationCompleted == null)) {
                this.GetFirstLanguageExtOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetFirstLanguageExtOperationCompleted);
            }
            // Three inputs, in the same order as the blocking call.
            this.InvokeAsync("GetFirstLanguageExt", new object[] {
                        WeldeTroTool,
                        WeldeTroID,
                        Modul}, this.GetFirstLanguageExtOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises GetFirstLanguageExtCompleted when subscribed.
        /// </summary>
        private void OnGetFirstLanguageExtOperationCompleted(object arg) {
            if ((this.GetFirstLanguageExtCompleted != null)) {
                // Cast holds by construction.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results keeps the Result, string, string, int layout.
                this.GetFirstLanguageExtCompleted(this, new GetFirstLanguageExtCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same RPC mapping as GetFirstLanguage, with identical inputs and outputs.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetNextLanguage", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetNextLanguage(int Handle, out string language_str, out string language_shortStr, out int language) {
            // The request is byte-for-byte the same shape as GetFirstLanguage's; only the
            // operation name differs, so any progress between calls is not held by this client.
            object[] results = this.Invoke("GetNextLanguage", new object[] {
                        Handle});
            // Same index layout as the first-language call: strings at 1 and 2, int at 3.
            language_str = ((string)(results[1]));
            language_shortStr = ((string)(results[2]));
            language = ((int)(results[3]));
            // Result code at index 0.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null user state.
        /// </summary>
        public void GetNextLanguageAsync(int Handle) {
            this.GetNextLanguageAsync(Handle, null);
        }
        
        /// <summary>
        /// Asynchronous form; issuing it before the previous call completes gives no ordering
        /// guarantee from this client.
        /// </summary>
        public void GetNextLanguageAsync(int Handle, object userState) {
            // One-time creation of the callback.
            if ((this.GetNextLanguageOperationCompleted == null)) {
                this.GetNextLanguageOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetNextLanguageOperationCompleted);
            }
            // Only the handle is sent.
            this.InvokeAsync("GetNextLanguage", new object[] {
                        Handle}, this.GetNextLanguageOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises GetNextLanguageCompleted when subscribed.
        /// </summary>
        private void OnGetNextLanguageOperationCompleted(object arg) {
            if ((this.GetNextLanguageCompleted != null)) {
                // Cast holds by construction.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results passes through unchanged.
                this.GetNextLanguageCompleted(this, new GetNextLanguageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same RPC mapping; one input, an int and a string as outputs.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetFirstModule", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetFirstModule(int Handle, out int Module, out string ModuleName) {
            // Only the handle is sent.
            object[] results = this.Invoke("GetFirstModule", new object[] {
                        Handle});
            // Here the int comes first at index 1 and the string second at index 2, the reverse of
            // the language calls' string-then-int order.
            Module = ((int)(results[1]));
            ModuleName = ((string)(results[2]));
            // Result code at index 0.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null user state.
        /// </summary>
        public void GetFirstModuleAsync(int Handle) {
            this.GetFirstModuleAsync(Handle, null);
        }
        
        /// <summary>
        /// Asynchronous form of the first-module lookup.
        /// </summary>
        public void GetFirstModuleAsync(int Handle, object userState) {
            // One-time creation of the callback.
            if ((this.GetFirstModuleOperationCompleted == null)) {
                this.GetFirstModuleOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetFirstModuleOperationCompleted);
            }
            // Only the handle is sent.
            this.InvokeAsync("GetFirstModule", new object[] {
                        Handle}, this.GetFirstModuleOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises GetFirstModuleCompleted when subscribed.
        /// </summary>
        private void OnGetFirstModuleOperationCompleted(object arg) {
            if ((this.GetFirstModuleCompleted != null)) {
                // Cast holds by construction.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results keeps the Result, int, string order.
                this.GetFirstModuleCompleted(this, new GetFirstModuleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same RPC mapping and shape as GetFirstModule.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetNextModule", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetNextModule(int Handle, out int Module, out string ModuleName) {
            // Same lone handle as GetFirstModule; the proxy adds no position of its own.
            object[] results = this.Invoke("GetNextModule", new object[] {
                        Handle});
            // Module at index 1 and ModuleName at index 2, as in the first-module call.
            Module = ((int)(results[1]));
            ModuleName = ((string)(results[2]));
            // Result code at index 0.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null user state.
        /// </summary>
        public void GetNextModuleAsync(int Handle) {
            this.GetNextModuleAsync(Handle, null);
        }
        
        /// <summary>
        /// Asynchronous form of the next-module lookup.
        /// </summary>
        public void GetNextModuleAsync(int Handle, object userState) {
            // One-time creation of the callback.
            if ((this.GetNextModuleOperationCompleted == null)) {
                this.GetNextModuleOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetNextModuleOperationCompleted);
            }
            // Only the handle is sent.
            this.InvokeAsync("GetNextModule", new object[] {
                        Handle}, this.GetNextModuleOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises GetNextModuleCompleted when subscribed.
        /// </summary>
        private void OnGetNextModuleOperationCompleted(object arg) {
            if ((this.GetNextModuleCompleted != null)) {
                // Cast holds by construction.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results passes through unchanged.
                this.GetNextModuleCompleted(this, new GetNextModuleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same RPC mapping; tool and id replace the handle, and the outputs match GetFirstModule.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetFirstModuleExt", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetFirstModuleExt(int WeldeTroTool, int WeldeTroID, out int Module, out string ModuleName) {
            // Two ints are sent; the outs are not.
            object[] results = this.Invoke("GetFirstModuleExt", new object[] {
                        WeldeTroTool,
                        WeldeTroID});
            // Module at index 1, ModuleName at index 2.
            Module = ((int)(results[1]));
            ModuleName = ((string)(results[2]));
            // Result code at index 0.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null user state.
        /// </summary>
        public void GetFirstModuleExtAsync(int WeldeTroTool, int WeldeTroID) {
            this.GetFirstModuleExtAsync(WeldeTroTool, WeldeTroID, null);
        }
        
        /// <summary>
        /// Asynchronous form of the handle-free first-module lookup.
        /// </summary>
        public void GetFirstModuleExtAsync(int WeldeTroTool, int WeldeTroID, object userState) {
            // One-time creation of the callback.
            if ((this.GetFirstModuleExtOperationCompleted == null)) {
                this.GetFirstModuleExtOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetFirstModuleExtOperationCompleted);
            }
            // Tool and id, in the blocking call's order.
            this.InvokeAsync("GetFirstModuleExt", new object[] {
                        WeldeTroTool,
                        WeldeTroID}, this.GetFirstModuleExtOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises GetFirstModuleExtCompleted when subscribed.
        /// </summary>
        private void OnGetFirstModuleExtOperationCompleted(object arg) {
            if ((this.GetFirstModuleExtCompleted != null)) {
                // Cast holds by construction.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results keeps the Result, int, string order.
                this.GetFirstModuleExtCompleted(this, new GetFirstModuleExtCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same RPC mapping; request element names follow these parameter names, so renaming them
        /// changes the message the service receives.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetNextModuleExt", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetNextModuleExt(int WELDETROTool, int WELDETROId, out int Module, out string ModuleName) {
            // Same two-int request shape as GetFirstModuleExt, sent under this operation's name.
            object[] results = this.Invoke("GetNextModuleExt", new object[] {
                        WELDETROTool,
                        WELDETROId});
            // Module at index 1, ModuleName at index 2.
            Module = ((int)(results[1]));
            ModuleName = ((string)(results[2]));
            // Result code at index 0.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null user state.
        /// </summary>
        public void GetNextModuleExtAsync(int WELDETROTool, int WELDETROId) {
            this.GetNextModuleExtAsync(WELDETROTool, WELDETROId, null);
        }
        
        /// <summary>
        /// Asynchronous form of the handle-free next-module lookup.
        /// </summary>
        public void GetNextModuleExtAsync(int WELDETROTool, int WELDETROId, object userState) {
            // One-time creation of the callback.
            if ((this.GetNextModuleExtOperationCompleted == null)) {
                this.GetNextModuleExtOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetNextModuleExtOperationCompleted);
            }
            // Two ints, in the blocking call's order.
            this.InvokeAsync("GetNextModuleExt", new object[] {
                        WELDETROTool,
                        WELDETROId}, this.GetNextModuleExtOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises GetNextModuleExtCompleted when subscribed.
        /// </summary>
        private void OnGetNextModuleExtOperationCompleted(object arg) {
            if ((this.GetNextModuleExtCompleted != null)) {
                // Cast holds by construction.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results passes through unchanged.
                this.GetNextModuleExtCompleted(this, new GetNextModuleExtCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same RPC mapping; handle and module in, graphic number and name out.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetFirstGraphic", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetFirstGraphic(int Handle, int Module, out int GraphicNr, out string GraphicName) {
            // Handle and module are sent; the outs are not.
            object[] results = this.Invoke("GetFirstGraphic", new object[] {
                        Handle,
                        Module});
            // Response order is Result, GraphicNr, GraphicName; for {0, 12, "X"} this sets
            // GraphicNr to 12 and GraphicName to "X".
            GraphicNr = ((int)(results[1]));
            GraphicName = ((string)(results[2]));
            // Result code at index 0.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null user state.
        /// </summary>
        public void GetFirstGraphicAsync(int Handle, int Module) {
            this.GetFirstGraphicAsync(Handle, Module, null);
        }
        
        /// <summary>
        /// Asynchronous form of the first-graphic lookup.
        /// </summary>
        public void GetFirstGraphicAsync(int Handle, int Module, object userState) {
            // One-time creation of the callback.
            if ((this.GetFirstGraphicOperationCompleted == null)) {
                this.GetFirstGraphicOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetFirstGraphicOperationCompleted);
            }
            // Handle and module, in the blocking call's order.
            this.InvokeAsync("GetFirstGraphic", new object[] {
                        Handle,
                        Module}, this.GetFirstGraphicOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises GetFirstGraphicCompleted when subscribed.
        /// </summary>
        private void OnGetFirstGraphicOperationCompleted(object arg) {
            if ((this.GetFirstGraphicCompleted != null)) {
                // Cast holds by construction.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results keeps the Result, int, string order.
                this.GetFirstGraphicCompleted(this, new GetFirstGraphicCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same RPC mapping and shape as GetFirstGraphic.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetNextGraphic", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetNextGraphic(int Handle, int Module, out int GraphicNr, out string GraphicName) {
            // Sends the same handle and module as the first-graphic call; nothing else marks
            // progress.
            object[] results = this.Invoke("GetNextGraphic", new object[] {
                        Handle,
                        Module});
            // GraphicNr at index 1, GraphicName at index 2.
            GraphicNr = ((int)(results[1]));
            GraphicName = ((string)(results[2]));
            // Result code at index 0.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null user state.
        /// </summary>
        public void GetNextGraphicAsync(int Handle, int Module) {
            this.GetNextGraphicAsync(Handle, Module, null);
        }
        
        /// <summary>
        /// Asynchronous form of the next-graphic lookup.
        /// </summary>
        public void GetNextGraphicAsync(int Handle, int Module, object userState) {
            // One-time creation of the callback.
            if ((this.GetNextGraphicOperationCompleted == null)) {
                this.GetNextGraphicOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetNextGraphicOperationCompleted);
            }
            // Handle and module only.
            this.InvokeAsync("GetNextGraphic", new object[] {
                        Handle,
                        Module}, this.GetNextGraphicOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises GetNextGraphicCompleted when subscribed.
        /// </summary>
        private void OnGetNextGraphicOperationCompleted(object arg) {
            if ((this.GetNextGraphicCompleted != null)) {
                // Cast holds by construction.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results passes through unchanged.
                this.GetNextGraphicCompleted(this, new GetNextGraphicCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same RPC mapping; like GetNextGraphic but with an extra int count.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#SkipGraphic", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int SkipGraphic(int Handle, int Module, int Num, out int GraphicNr, out string GraphicName) {
            // Num is sent as a third int after handle and module; the proxy neither checks its
            // range nor its sign.
            object[] results = this.Invoke("SkipGraphic", new object[] {
                        Handle,
                        Module,
                        Num});
            // Output layout matches the other graphic calls: number at index 1, name at index 2.
            GraphicNr = ((int)(results[1]));
            GraphicName = ((string)(results[2]));
            // Result code at index 0.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null user state.
        /// </summary>
        public void SkipGraphicAsync(int Handle, int Module, int Num) {
            this.SkipGraphicAsync(Handle, Module, Num, null);
        }
        
        /// <summary>
        /// Asynchronous form of SkipGraphic.
        /// </summary>
        public void SkipGraphicAsync(int Handle, int Module, int Num, object userState) {
            // One-time creation of the callback.
            if ((this.SkipGraphicOperationCompleted == null)) {
                this.SkipGraphicOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSkipGraphicOperationCompleted);
            }
            // Handle, module and Num, in the blocking call's order.
            this.InvokeAsync("SkipGraphic", new object[] {
                        Handle,
                        Module,
                        Num}, this.SkipGraphicOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises SkipGraphicCompleted when subscribed.
        /// </summary>
        private void OnSkipGraphicOperationCompleted(object arg) {
            if ((this.SkipGraphicCompleted != null)) {
                // Cast holds by construction.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results passes through unchanged.
                this.SkipGraphicCompleted(this, new SkipGraphicCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same RPC mapping; looks up one name by graphic number instead of stepping through a
        /// list.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetGraphicName", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetGraphicName(int Handle, int Module, int GraphicNr, out string GraphicName) {
            // Three inputs; GraphicNr is sent here, whereas the enumeration calls return it.
            object[] results = this.Invoke("GetGraphicName", new object[] {
                        Handle,
                        Module,
                        GraphicNr});
            // The only out value, the name, sits at index 1.
            GraphicName = ((string)(results[1]));
            // Result code at index 0.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null user state.
        /// </summary>
        public void GetGraphicNameAsync(int Handle, int Module, int GraphicNr) {
            this.GetGraphicNameAsync(Handle, Module, GraphicNr, null);
        }
        
        /// <summary>
        /// Asynchronous form of the name lookup.
        /// </summary>
        public void GetGraphicNameAsync(int Handle, int Module, int GraphicNr, object userState) {
            // One-time creation of the callback.
            if ((this.GetGraphicNameOperationCompleted == null)) {
                this.GetGraphicNameOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetGraphicNameOperationCompleted);
            }
            // Handle, module and graphic number, in the blocking call's order.
            this.InvokeAsync("GetGraphicName", new object[] {
                        Handle,
                        Module,
                        GraphicNr}, this.GetGraphicNameOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises GetGraphicNameCompleted when subscribed.
        /// </summary>
        private void OnGetGraphicNameOperationCompleted(object arg) {
            if ((this.GetGraphicNameCompleted != null)) {
                // Cast holds by construction.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results keeps the Result, string order.
                this.GetGraphicNameCompleted(this, new GetGraphicNameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same RPC mapping; three int keys select the graphic and two names come back.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetGraphicNameExt", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetGraphicNameExt(int Handle, int GraphicKey, int GraphicSubKey, int GraphicAddKey, out string GraphicLongName, out string GraphicShortName) {
            // Handle plus three keys are sent; the two name outs are not.
            object[] results = this.Invoke("GetGraphicNameExt", new object[] {
                        Handle,
                        GraphicKey,
                        GraphicSubKey,
                        GraphicAddKey});
            // Response order is Result, long name, short name; swapping these two lines would
            // silently exchange the names, since both are strings.
            GraphicLongName = ((string)(results[1]));
            GraphicShortName = ((string)(results[2]));
            // Result code at index 0.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Forwards the handle and three keys with a null user state.
        /// </summary>
        public void GetGraphicNameExtAsync(int Handle, int GraphicKey, int GraphicSubKey, int GraphicAddKey) {
            this.GetGraphicNameExtAsync(Handle, GraphicKey, GraphicSubKey, GraphicAddKey, null);
        }
        
        /// <summary>
        /// Asynchronous form of the extended name lookup; both names arrive in the completion's
        /// results at indexes 1 and 2.
        /// </summary>
        public void GetGraphicNameExtAsync(int Handle, int GraphicKey, int GraphicSubKey, int GraphicAddKey, object userState) {
            // One-time creation of the callback, reused by later calls on this instance.
            if ((this.GetGraphicNameExtOperationCompleted == null)) {
                this.GetGraphicNameExtOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetGraphicNameExtOperationCompleted);
            }
            // Handle and three keys, in the same order as the blocking call, since both map onto
            // the same operation by position.
            this.InvokeAsync("GetGraphicNameExt", new object[] {
                        Handle,
                        GraphicKey,
                        GraphicSubKey,
                        GraphicAddKey}, this.GetGraphicNameExtOperationCompleted, userState);
        }
    }
}
