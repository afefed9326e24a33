/*
 * Each class keeps the raw object array of a finished service call and hands back its first
 * element as a typed Result: three unbox it as bool and one casts it to an XElement. Reading
 * Result first calls AsyncCompletedEventArgs.RaiseExceptionIfNecessary, which throws
 * InvalidOperationException for a cancelled call and TargetInvocationException wrapping Error for
 * a failed one.
 */
namespace CytaVik.PCDMISClientLibrary.PCDMISQService {
    
    
    /// <summary>
    /// Results of the event-based Async calls of QServiceClient; Result rethrows the call's error.
    /// </summary>
    public partial class RecieveStringCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        
        /// <summary>
        /// The array is stored as passed, without a copy or length check; slot 0 holds the call's
        /// return value.
        /// </summary>
        private object[] results;
        
        public RecieveStringCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : 
                base(exception, cancelled, userState) {
            this.results = results;
        }
        
        public bool Result {
            get {
                base.RaiseExceptionIfNecessary();
                // The unbox needs a boxed bool in slot 0; a null there throws
                // NullReferenceException and any other type throws InvalidCastException.
                return ((bool)(this.results[0]));
            }
        }
    }
    
    public partial class PushStateVariablesCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        
        private object[] results;
        
        public PushStateVariablesCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : 
                base(exception, cancelled, userState) {
            this.results = results;
        }
        
        public bool Result {
            get {
                base.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }
    }
    
    public partial class PushObjectDataCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        
        private object[] results;
        
        public PushObjectDataCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : 
                base(exception, cancelled, userState) {
            this.results = results;
        }
        
        public bool Result {
            get {
                base.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }
    }
    
    public partial class PullElementDataCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        
        private object[] results;
        
        public PullElementDataCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : 
                base(exception, cancelled, userState) {
            this.results = results;
        }
        
        public System.Xml.Linq.XElement Result {
            get {
                base.RaiseExceptionIfNecessary();
                // A reference cast lets null through, so Result can be null without an error,
                // while a non-XElement in slot 0 throws InvalidCastException.
                return ((System.Xml.Linq.XElement)(this.results[0]));
            }
        }
    }
}
