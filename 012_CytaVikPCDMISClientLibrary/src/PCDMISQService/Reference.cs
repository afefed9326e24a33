/*
 * Defines a request/reply service contract with four operations and a client proxy that reaches
 * the service through a WCF channel. Each operation is offered three ways: a blocking call, a
 * Begin/End pair, and an event-based XxxAsync call whose result arrives through an XxxCompleted
 * event. The event-based path runs through ClientBase.InvokeAsync. A private OnBegin method
 * unpacks the argument array and calls Begin. A private OnEnd method calls End and wraps the
 * return value in a one-element array. A private OnCompleted method turns the finished call into
 * typed event args and raises the event.
 */
namespace CytaVik.PCDMISClientLibrary.PCDMISQService {
    using System;
    
    
    /// <summary>
    /// The Action and ReplyAction strings are the message action headers the service dispatches on,
    /// so they must match the service side exactly; changing one breaks dispatch even though the
    /// code still compiles. ConfigurationName is the contract name that endpoint entries in
    /// configuration refer to.
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [global::System.ServiceModel.ServiceContractAttribute(ConfigurationName="PCDMISQService.IQService")]
    public interface IQService {
        
        /// <summary>
        /// Sends one string and returns the service's bool reply; what true or false means is
        /// decided by the service.
        /// </summary>
        [global::System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IQService/RecieveString", ReplyAction="http://tempuri.org/IQService/RecieveStringResponse")]
        bool RecieveString(string TestString);
        
        /// <summary>
        /// AsyncPattern=true marks this as the begin half of the same operation, which is why it
        /// repeats the blocking method's Action. WCF pairs it with EndRecieveString by name, so the
        /// End method carries no attribute of its own.
        /// </summary>
        [global::System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IQService/RecieveString", ReplyAction="http://tempuri.org/IQService/RecieveStringResponse")]
        System.IAsyncResult BeginRecieveString(string TestString, System.AsyncCallback callback, object asyncState);
        
        bool EndRecieveString(System.IAsyncResult result);
        
        /// <summary>
        /// The parameter name becomes the element name inside the request body, so renaming it
        /// changes the message the service expects.
        /// </summary>
        [global::System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IQService/PushStateVariables", ReplyAction="http://tempuri.org/IQService/PushStateVariablesResponse")]
        bool PushStateVariables(System.Xml.Linq.XElement i_StateVariables);
        
        [global::System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IQService/PushStateVariables", ReplyAction="http://tempuri.org/IQService/PushStateVariablesResponse")]
        System.IAsyncResult BeginPushStateVariables(System.Xml.Linq.XElement i_StateVariables, System.AsyncCallback callback, object asyncState);
        
        bool EndPushStateVariables(System.IAsyncResult result);
        
        /// <summary>
        /// Takes an XML element and returns a bool, with the same parameter name as
        /// PushStateVariables, so the two requests differ only in their action headers.
        /// </summary>
        [global::System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IQService/PushObjectData", ReplyAction="http://tempuri.org/IQService/PushObjectDataResponse")]
        bool PushObjectData(System.Xml.Linq.XElement i_StateVariables);
        
        [global::System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IQService/PushObjectData", ReplyAction="http://tempuri.org/IQService/PushObjectDataResponse")]
        System.IAsyncResult BeginPushObjectData(System.Xml.Linq.XElement i_StateVariables, System.AsyncCallback callback, object asyncState);
        
        bool EndPushObjectData(System.IAsyncResult result);
        
        /// <summary>
        /// Has no parameters and returns an XML element from the service, so its async form passes
        /// no input values.
        /// </summary>
        [global::System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IQService/PullElementData", ReplyAction="http://tempuri.org/IQService/PullElementDataResponse")]
        System.Xml.Linq.XElement PullElementData();
        
        [global::System.ServiceModel.OperationContractAttribute(AsyncPattern=true, Action="http://tempuri.org/IQService/PullElementData", ReplyAction="http://tempuri.org/IQService/PullElementDataResponse")]
        System.IAsyncResult BeginPullElementData(System.AsyncCallback callback, object asyncState);
        
        System.Xml.Linq.XElement EndPullElementData(System.IAsyncResult result);
    }

    /// <summary>
    /// Implements the contract by forwarding every call to ClientBase's Channel. The extra XxxAsync
    /// methods and events add an event-based layer on top of the Begin/End methods.
    /// </summary>
    [global::System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class QServiceClient : System.ServiceModel.ClientBase<CytaVik.PCDMISClientLibrary.PCDMISQService.IQService>, CytaVik.PCDMISClientLibrary.PCDMISQService.IQService {
        
        /// <summary>
        /// Delegates handed to InvokeAsync. They are null until the first RecieveStringAsync call
        /// on this instance and are reused for every later call.
        /// </summary>
        private BeginOperationDelegate onBeginRecieveStringDelegate;
        
        private EndOperationDelegate onEndRecieveStringDelegate;
        
        /// <summary>
        /// Invoked through the SynchronizationContext that InvokeAsync captures, so when the call
        /// starts on a UI thread the completed event is raised back on that thread.
        /// </summary>
        private System.Threading.SendOrPostCallback onRecieveStringCompletedDelegate;
        
        /// <summary>
        /// Same lazily built three-delegate cache, for PushStateVariables.
        /// </summary>
        private BeginOperationDelegate onBeginPushStateVariablesDelegate;
        
        private EndOperationDelegate onEndPushStateVariablesDelegate;
        
        private System.Threading.SendOrPostCallback onPushStateVariablesCompletedDelegate;
        
        /// <summary>
        /// Same lazily built three-delegate cache, for PushObjectData.
        /// </summary>
        private BeginOperationDelegate onBeginPushObjectDataDelegate;
        
        private EndOperationDelegate onEndPushObjectDataDelegate;
        
        private System.Threading.SendOrPostCallback onPushObjectDataCompletedDelegate;
        
        /// <summary>
        /// Same lazily built three-delegate cache, for PullElementData.
        /// </summary>
        private BeginOperationDelegate onBeginPullElementDataDelegate;
        
        private EndOperationDelegate onEndPullElementDataDelegate;
        
        private System.Threading.SendOrPostCallback onPullElementDataCompletedDelegate;
        
        /// <summary>
        /// Reads the endpoint for this contract from configuration; ClientBase throws if it cannot
        /// pick a single matching endpoint.
        /// </summary>
        public QServiceClient() {
        }
        
        /// <summary>
        /// Selects a named endpoint entry from configuration; SendData passes its binding name
        /// here.
        /// </summary>
        public QServiceClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        /// <summary>
        /// Keeps the binding from the named configuration entry but overrides its address.
        /// </summary>
        public QServiceClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public QServiceClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        /// <summary>
        /// Builds the client entirely from code, so no configuration entry is needed.
        /// </summary>
        public QServiceClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        /// <summary>
        /// Raised from OnRecieveStringCompleted after RecieveStringAsync finishes, and only when a
        /// handler is attached.
        /// </summary>
        public event System.EventHandler<RecieveStringCompletedEventArgs> RecieveStringCompleted;
        
        public event System.EventHandler<PushStateVariablesCompletedEventArgs> PushStateVariablesCompleted;
        
        public event System.EventHandler<PushObjectDataCompletedEventArgs> PushObjectDataCompleted;
        
        public event System.EventHandler<PullElementDataCompletedEventArgs> PullElementDataCompleted;
        
        /// <summary>
        /// Blocks until the reply arrives; service faults and communication exceptions propagate to
        /// the caller.
        /// </summary>
        public bool RecieveString(string TestString) {
            return base.Channel.RecieveString(TestString);
        }
        
        /// <summary>
        /// Passes straight to the channel; the caller must hand the returned IAsyncResult to
        /// EndRecieveString to get the bool or the exception.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public System.IAsyncResult BeginRecieveString(string TestString, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginRecieveString(TestString, callback, asyncState);
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public bool EndRecieveString(System.IAsyncResult result) {
            return base.Channel.EndRecieveString(result);
        }
        
        /// <summary>
        /// InvokeAsync supplies the input values as an object array. Index 0 holds the string that
        /// RecieveStringAsync packed, so the order here must match that array.
        /// </summary>
        private System.IAsyncResult OnBeginRecieveString(object[] inValues, System.AsyncCallback callback, object asyncState) {
            string TestString = ((string)(inValues[0]));
            return this.BeginRecieveString(TestString, callback, asyncState);
        }
        
        /// <summary>
        /// The one-element array becomes e.Results in OnRecieveStringCompleted. An exception thrown
        /// by End is caught by InvokeAsync and reported as the event's Error instead.
        /// </summary>
        private object[] OnEndRecieveString(System.IAsyncResult result) {
            bool retVal = this.EndRecieveString(result);
            return new object[] {
                    retVal};
        }
        
        /// <summary>
        /// state is the InvokeAsyncCompletedEventArgs posted by InvokeAsync. With no subscriber,
        /// the result and any error are discarded without notice.
        /// </summary>
        private void OnRecieveStringCompleted(object state) {
            if ((this.RecieveStringCompleted != null)) {
                InvokeAsyncCompletedEventArgs e = ((InvokeAsyncCompletedEventArgs)(state));
                this.RecieveStringCompleted(this, new RecieveStringCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        /// <summary>
        /// Passes a null userState, so handlers see UserState as null.
        /// </summary>
        public virtual void RecieveStringAsync(string TestString) {
            this.RecieveStringAsync(TestString, null);
        }
        
        /// <summary>
        /// Returns at once after starting the call. For example, RecieveStringAsync("x", token)
        /// later raises RecieveStringCompleted with token as UserState, carrying the bool result,
        /// or the Error or Cancelled flag.
        /// </summary>
        public void RecieveStringAsync(string TestString, object userState) {
            if ((this.onBeginRecieveStringDelegate == null)) {
                this.onBeginRecieveStringDelegate = new BeginOperationDelegate(this.OnBeginRecieveString);
            }
            if ((this.onEndRecieveStringDelegate == null)) {
                this.onEndRecieveStringDelegate = new EndOperationDelegate(this.OnEndRecieveString);
            }
            if ((this.onRecieveStringCompletedDelegate == null)) {
                this.onRecieveStringCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnRecieveStringCompleted);
            }
            base.InvokeAsync(this.onBeginRecieveStringDelegate, new object[] {
                        TestString}, this.onEndRecieveStringDelegate, this.onRecieveStringCompletedDelegate, userState);
        }
        
        /// <summary>
        /// Blocking call with the same exception behaviour as RecieveString.
        /// </summary>
        public bool PushStateVariables(System.Xml.Linq.XElement i_StateVariables) {
            return base.Channel.PushStateVariables(i_StateVariables);
        }
        
        /// <summary>
        /// Passes straight to the channel; EndPushStateVariables must receive the returned
        /// IAsyncResult.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public System.IAsyncResult BeginPushStateVariables(System.Xml.Linq.XElement i_StateVariables, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginPushStateVariables(i_StateVariables, callback, asyncState);
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public bool EndPushStateVariables(System.IAsyncResult result) {
            return base.Channel.EndPushStateVariables(result);
        }
        
        /// <summary>
        /// Index 0 holds the XElement that PushStateVariablesAsync packed.
        /// </summary>
        private System.IAsyncResult OnBeginPushStateVariables(object[] inValues, System.AsyncCallback callback, object asyncState) {
            System.Xml.Linq.XElement i_StateVariables = ((System.Xml.Linq.XElement)(inValues[0]));
            return this.BeginPushStateVariables(i_StateVariables, callback, asyncState);
        }
        
        /// <summary>
        /// Wraps the bool so it reaches the completed event as its Results array.
        /// </summary>
        private object[] OnEndPushStateVariables(System.IAsyncResult result) {
            bool retVal = this.EndPushStateVariables(result);
            return new object[] {
                    retVal};
        }
        
        /// <summary>
        /// Drops the outcome when nothing is subscribed to PushStateVariablesCompleted.
        /// </summary>
        private void OnPushStateVariablesCompleted(object state) {
            if ((this.PushStateVariablesCompleted != null)) {
                InvokeAsyncCompletedEventArgs e = ((InvokeAsyncCompletedEventArgs)(state));
                this.PushStateVariablesCompleted(this, new PushStateVariablesCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void PushStateVariablesAsync(System.Xml.Linq.XElement i_StateVariables) {
            this.PushStateVariablesAsync(i_StateVariables, null);
        }
        
        /// <summary>
        /// Builds the delegates on first use, then starts the call with the element as the only
        /// input value.
        /// </summary>
        public void PushStateVariablesAsync(System.Xml.Linq.XElement i_StateVariables, object userState) {
            if ((this.onBeginPushStateVariablesDelegate == null)) {
                this.onBeginPushStateVariablesDelegate = new BeginOperationDelegate(this.OnBeginPushStateVariables);
            }
            if ((this.onEndPushStateVariablesDelegate == null)) {
                this.onEndPushStateVariablesDelegate = new EndOperationDelegate(this.OnEndPushStateVariables);
            }
            if ((this.onPushStateVariablesCompletedDelegate == null)) {
                this.onPushStateVariablesCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnPushStateVariablesCompleted);
            }
            base.InvokeAsync(this.onBeginPushStateVariablesDelegate, new object[] {
                        i_StateVariables}, this.onEndPushStateVariablesDelegate, this.onPushStateVariablesCompletedDelegate, userState);
        }
        
        /// <summary>
        /// Blocking call; faults and communication exceptions reach the caller.
        /// </summary>
        public bool PushObjectData(System.Xml.Linq.XElement i_StateVariables) {
            return base.Channel.PushObjectData(i_StateVariables);
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public System.IAsyncResult BeginPushObjectData(System.Xml.Linq.XElement i_StateVariables, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginPushObjectData(i_StateVariables, callback, asyncState);
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public bool EndPushObjectData(System.IAsyncResult result) {
            return base.Channel.EndPushObjectData(result);
        }
        
        /// <summary>
        /// Index 0 holds the XElement that PushObjectDataAsync packed.
        /// </summary>
        private System.IAsyncResult OnBeginPushObjectData(object[] inValues, System.AsyncCallback callback, object asyncState) {
            System.Xml.Linq.XElement i_StateVariables = ((System.Xml.Linq.XElement)(inValues[0]));
            return this.BeginPushObjectData(i_StateVariables, callback, asyncState);
        }
        
        private object[] OnEndPushObjectData(System.IAsyncResult result) {
            bool retVal = this.EndPushObjectData(result);
            return new object[] {
                    retVal};
        }
        
        /// <summary>
        /// Drops the outcome when nothing is subscribed to PushObjectDataCompleted.
        /// </summary>
        private void OnPushObjectDataCompleted(object state) {
            if ((this.PushObjectDataCompleted != null)) {
                InvokeAsyncCompletedEventArgs e = ((InvokeAsyncCompletedEventArgs)(state));
                this.PushObjectDataCompleted(this, new PushObjectDataCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void PushObjectDataAsync(System.Xml.Linq.XElement i_StateVariables) {
            this.PushObjectDataAsync(i_StateVariables, null);
        }
        
        /// <summary>
        /// Same lazy setup as PushStateVariablesAsync, tied to this operation's own delegate
        /// fields.
        /// </summary>
        public void PushObjectDataAsync(System.Xml.Linq.XElement i_StateVariables, object userState) {
            if ((this.onBeginPushObjectDataDelegate == null)) {
                this.onBeginPushObjectDataDelegate = new BeginOperationDelegate(this.OnBeginPushObjectData);
            }
            if ((this.onEndPushObjectDataDelegate == null)) {
                this.onEndPushObjectDataDelegate = new EndOperationDelegate(this.OnEndPushObjectData);
            }
            if ((this.onPushObjectDataCompletedDelegate == null)) {
                this.onPushObjectDataCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnPushObjectDataCompleted);
            }
            base.InvokeAsync(this.onBeginPushObjectDataDelegate, new object[] {
                        i_StateVariables}, this.onEndPushObjectDataDelegate, this.onPushObjectDataCompletedDelegate, userState);
        }
        
        /// <summary>
        /// Blocks until the service returns the element; the method is virtual, so derived clients
        /// can replace the call.
        /// </summary>
        public virtual System.Xml.Linq.XElement PullElementData() {
            return base.Channel.PullElementData();
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public System.IAsyncResult BeginPullElementData(System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginPullElementData(callback, asyncState);
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public System.Xml.Linq.XElement EndPullElementData(System.IAsyncResult result) {
            return base.Channel.EndPullElementData(result);
        }
        
        /// <summary>
        /// inValues is null here because PullElementDataAsync passes null, so this method must not
        /// index it.
        /// </summary>
        private System.IAsyncResult OnBeginPullElementData(object[] inValues, System.AsyncCallback callback, object asyncState) {
            return this.BeginPullElementData(callback, asyncState);
        }
        
        /// <summary>
        /// Wraps the returned element so it reaches the completed event as its Results array.
        /// </summary>
        private object[] OnEndPullElementData(System.IAsyncResult result) {
            System.Xml.Linq.XElement retVal = this.EndPullElementData(result);
            return new object[] {
                    retVal};
        }
        
        /// <summary>
        /// Drops the outcome when nothing is subscribed to PullElementDataCompleted.
        /// </summary>
        private void OnPullElementDataCompleted(object state) {
            if ((this.PullElementDataCompleted != null)) {
                InvokeAsyncCompletedEventArgs e = ((InvokeAsyncCompletedEventArgs)(state));
                this.PullElementDataCompleted(this, new PullElementDataCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void PullElementDataAsync() {
            this.PullElementDataAsync(null);
        }
        
        /// <summary>
        /// Passes null as the input array because the operation takes no parameters.
        /// </summary>
        public void PullElementDataAsync(object userState) {
            if ((this.onBeginPullElementDataDelegate == null)) {
                this.onBeginPullElementDataDelegate = new BeginOperationDelegate(this.OnBeginPullElementData);
            }
            if ((this.onEndPullElementDataDelegate == null)) {
                this.onEndPullElementDataDelegate = new EndOperationDelegate(this.OnEndPullElementData);
            }
            if ((this.onPullElementDataCompletedDelegate == null)) {
                this.onPullElementDataCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnPullElementDataCompleted);
            }
            base.InvokeAsync(this.onBeginPullElementDataDelegate, null, this.onEndPullElementDataDelegate, this.onPullElementDataCompletedDelegate, userState);
        }
    }
}
