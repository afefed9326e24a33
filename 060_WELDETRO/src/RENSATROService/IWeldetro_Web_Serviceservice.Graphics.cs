/*
 * Wraps remote SOAP operations of one service as client methods on a SoapHttpClientProtocol
 * subclass, each returning an int result code plus out values such as version text, counts and
 * graphic strings. Every operation follows one path: a blocking method packs its inputs into an
 * object array by position, calls Invoke, and unpacks the reply with the result code at index 0
 * and the out values after it in declaration order. The asynchronous pair passes the same array to
 * InvokeAsync together with a SendOrPostCallback that is created once and kept in a per-operation
 * field. When the call ends, that callback casts the completion data and raises the matching
 * Completed event with typed event args. The blocking and asynchronous forms of each operation
 * must keep identical argument order, because the service matches values by position.
 */
namespace WELDETRO.RENSATROService {
    public partial class IQdas_Web_Serviceservice : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        /// <summary>
        /// The event is read once into the null test and again for the call. If the last handler is
        /// removed between the two, the call can fail.
        /// </summary>
        private void OnSetEvaluationStrategyOperationCompleted(object arg) {
            // Without a subscriber the whole completion, including any Error, is discarded at this
            // test, so a failed asynchronous SetEvaluationStrategy call leaves no trace anywhere
            // in this class.
            if ((this.SetEvaluationStrategyCompleted != null)) {
                // The framework passes the completion data as a plain object, so it is cast back
                // here. The Results array has the same layout as the one the synchronous method
                // reads.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results, Error, Cancelled and UserState are handed on unchanged. When Error is
                // set or the call was cancelled, the typed result properties of the event args
                // should not be read.
                this.SetEvaluationStrategyCompleted(this, new SetEvaluationStrategyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        /// <summary>
        /// The action and namespaces must match what the service declares. If either string is
        /// changed, the call is sent to an operation the service does not recognise.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#QsstatVersion", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int QsstatVersion(int Handle, out string VersionNr) {
            // The operation name in the string must match this method's SOAP mapping. The argument
            // array must list the request parameters in the order the service declares them,
            // because RPC encoding matches them by position.
            object[] results = this.Invoke("QsstatVersion", new object[] {
                        Handle});
            // Results[0] always holds the return value marked "Result". The out parameters follow
            // from index 1 in the order they are declared, so index 1 here is VersionNr.
            VersionNr = ((string)(results[1]));
            // The (int) cast unboxes, so index 0 must hold a boxed int; a null entry there throws
            // NullReferenceException rather than giving 0, unlike the string cast above, which
            // yields null.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Passing null as userState means the completion event cannot tell several pending calls
        /// of this operation apart.
        /// </summary>
        public void QsstatVersionAsync(int Handle) {
            // There is no out parameter in this form; the version string and the result code reach
            // the caller later, through QsstatVersionCompleted.
            this.QsstatVersionAsync(Handle, null);
        }
        
        /// <summary>
        /// The callback delegate is created on first use and then kept. Every later asynchronous
        /// call of this operation reuses the same instance.
        /// </summary>
        public void QsstatVersionAsync(int Handle, object userState) {
            // A plain null test with no lock means two threads starting the first call together
            // may each build a delegate. Either delegate points to the same handler, so the result
            // is the same.
            if ((this.QsstatVersionOperationCompleted == null)) {
                // Keeping the delegate in a field means InvokeAsync gets the same callback object
                // on every call instead of a new allocation for each request.
                this.QsstatVersionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnQsstatVersionOperationCompleted);
            }
            // The argument order must stay the same as in the synchronous QsstatVersion call. The
            // completion handler reads Results with the same index layout.
            this.InvokeAsync("QsstatVersion", new object[] {
                        Handle}, this.QsstatVersionOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs through the SendOrPostCallback. If no handler is attached to
        /// QsstatVersionCompleted, the result is dropped without notice.
        /// </summary>
        private void OnQsstatVersionOperationCompleted(object arg) {
            // InvokeAsync posts this callback through the synchronization context captured when
            // the call started, so a subscriber that began the call on a UI thread receives the
            // event on that thread.
            if ((this.QsstatVersionCompleted != null)) {
                // The cast relies on arg being the InvokeCompletedEventArgs that InvokeAsync hands
                // to its callback; any other object here would throw InvalidCastException.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The sender is this client instance. Results keeps the layout the blocking
                // QsstatVersion reads: index 0 is the result code and index 1 the version string.
                this.QsstatVersionCompleted(this, new QsstatVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Blocking call: the calling thread waits until the service replies. On a SOAP fault
        /// Invoke throws SoapException, and on a transport failure WebException, so neither the
        /// return value nor ret is set by this method in those cases.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetGlobalInfo", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetGlobalInfo(int Handle, int Part_Nr, int Char_Nr, int Op_Code, out int ret) {
            // Four request values in fixed order: Handle, Part_Nr, Char_Nr, Op_Code. Swapping two
            // of them changes which value the service reads without raising any error, because all
            // of them are int.
            object[] results = this.Invoke("GetGlobalInfo", new object[] {
                        Handle,
                        Part_Nr,
                        Char_Nr,
                        Op_Code});
            // Index 1 is the out parameter ret. Index 0 is the result code read on the next line.
            ret = ((int)(results[1]));
            // Example: a reply of result 0 with ret 5 gives results {0, 5}, so ret becomes 5 and
            // the method returns 0.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Takes the same four inputs as the blocking form but has no out parameter; ret and the
        /// result code arrive through GetGlobalInfoCompleted.
        /// </summary>
        public void GetGlobalInfoAsync(int Handle, int Part_Nr, int Char_Nr, int Op_Code) {
            // Forwards to the userState overload, so the callback setup and the argument array
            // exist in one place only.
            this.GetGlobalInfoAsync(Handle, Part_Nr, Char_Nr, Op_Code, null);
        }
        
        /// <summary>
        /// Same lazy, reused callback pattern as the other operations of this class.
        /// </summary>
        public void GetGlobalInfoAsync(int Handle, int Part_Nr, int Char_Nr, int Op_Code, object userState) {
            if ((this.GetGlobalInfoOperationCompleted == null)) {
                // The delegate binds to OnGetGlobalInfoOperationCompleted on this instance, the
                // handler that turns the raw completion into GetGlobalInfoCompleted.
                this.GetGlobalInfoOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetGlobalInfoOperationCompleted);
            }
            // Positions 0 to 3 must match the blocking GetGlobalInfo array. If two entries were
            // swapped, Part_Nr would be sent as Char_Nr, for example, and the int types would not
            // catch it.
            this.InvokeAsync("GetGlobalInfo", new object[] {
                        Handle,
                        Part_Nr,
                        Char_Nr,
                        Op_Code}, this.GetGlobalInfoOperationCompleted, userState);
        }
        
        /// <summary>
        /// Called once for each finished GetGlobalInfoAsync request, whether it succeeded, failed
        /// or was cancelled, because all three outcomes arrive in the same
        /// InvokeCompletedEventArgs.
        /// </summary>
        private void OnGetGlobalInfoOperationCompleted(object arg) {
            if ((this.GetGlobalInfoCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results keeps the layout {result code, ret}. Error and Cancelled are passed
                // along so that subscribers can detect a failure before touching those values.
                this.GetGlobalInfoCompleted(this, new GetGlobalInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Sends eighteen int inputs and receives three int out values beside the result code. Each
        /// of the x and y groups is given as PartNr, GroupNr, CharNr, ValueNr and NrOfValues in
        /// that order, followed by NrOfColumns, NrOfRows, Width, Height and ConfigID. Like the
        /// other blocking methods, it throws from Invoke on a fault instead of returning a code.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetGraphicPages", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetGraphicPages(int Handle, int GraphicNr, int GraphicSubNr, int PartNr_x, int GroupNr_x, int CharNr_x, int ValueNr_x, int NrOfValues_x, int PartNr_y, int GroupNr_y, int CharNr_y, int ValueNr_y, int NrOfValues_y, int NrOfColumns, int NrOfRows, int Width, int Height, int ConfigID, out int NrOfPages, out int BlocksPerPage_X, out int BlocksPerPage_Y) {
            // All eighteen inputs are int. A value placed in the wrong slot is still accepted and
            // only gives different output, so the order here must exactly follow the parameter
            // list.
            object[] results = this.Invoke("GetGraphicPages", new object[] {
                        Handle,
                        GraphicNr,
                        GraphicSubNr,
                        PartNr_x,
                        GroupNr_x,
                        CharNr_x,
                        ValueNr_x,
                        NrOfValues_x,
                        PartNr_y,
                        GroupNr_y,
                        CharNr_y,
                        ValueNr_y,
                        NrOfValues_y,
                        NrOfColumns,
                        NrOfRows,
                        Width,
                        Height,
                        ConfigID});
            // The out values come back in declaration order. Index 1 is NrOfPages, index 2 is
            // BlocksPerPage_X and index 3 is BlocksPerPage_Y.
            NrOfPages = ((int)(results[1]));
            // Example: results {0, 3, 2, 4} sets NrOfPages to 3, BlocksPerPage_X to 2 and
            // BlocksPerPage_Y to 4, and the method returns 0.
            BlocksPerPage_X = ((int)(results[2]));
            // The order of these assignments does not matter to the caller, since every out
            // parameter is set before the return; only the indices have to follow the declared
            // order.
            BlocksPerPage_Y = ((int)(results[3]));
            // The result code is read last but sits at index 0, ahead of every out value.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// No out parameters: the page count and both block counts reach the caller only through
        /// GetGraphicPagesCompleted.
        /// </summary>
        public void GetGraphicPagesAsync(int Handle, int GraphicNr, int GraphicSubNr, int PartNr_x, int GroupNr_x, int CharNr_x, int ValueNr_x, int NrOfValues_x, int PartNr_y, int GroupNr_y, int CharNr_y, int ValueNr_y, int NrOfValues_y, int NrOfColumns, int NrOfRows, int Width, int Height, int ConfigID) {
            // Passes every input unchanged and adds a null userState, so this overload uses the
            // same callback and argument layout as the full one.
            this.GetGraphicPagesAsync(Handle, GraphicNr, GraphicSubNr, PartNr_x, GroupNr_x, CharNr_x, ValueNr_x, NrOfValues_x, PartNr_y, GroupNr_y, CharNr_y, ValueNr_y, NrOfValues_y, NrOfColumns, NrOfRows, Width, Height, ConfigID, null);
        }
        
        /// <summary>
        /// The userState passed here comes back in the event args, so the caller can match the
        /// result to its request.
        /// </summary>
        public void GetGraphicPagesAsync(int Handle, int GraphicNr, int GraphicSubNr, int PartNr_x, int GroupNr_x, int CharNr_x, int ValueNr_x, int NrOfValues_x, int PartNr_y, int GroupNr_y, int CharNr_y, int ValueNr_y, int NrOfValues_y, int NrOfColumns, int NrOfRows, int Width, int Height, int ConfigID, object userState) {
            // On the first asynchronous GetGraphicPages call the field is still null and the
            // callback is built. Each later request reuses it, and userState is what tells the
            // requests apart.
            if ((this.GetGraphicPagesOperationCompleted == null)) {
                this.GetGraphicPagesOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetGraphicPagesOperationCompleted);
            }
            // Must keep the same order as the synchronous GetGraphicPages call.
            // OnGetGraphicPagesOperationCompleted builds its args from this layout.
            this.InvokeAsync("GetGraphicPages", new object[] {
                        Handle,
                        GraphicNr,
                        GraphicSubNr,
                        PartNr_x,
                        GroupNr_x,
                        CharNr_x,
                        ValueNr_x,
                        NrOfValues_x,
                        PartNr_y,
                        GroupNr_y,
                        CharNr_y,
                        ValueNr_y,
                        NrOfValues_y,
                        NrOfColumns,
                        NrOfRows,
                        Width,
                        Height,
                        ConfigID}, this.GetGraphicPagesOperationCompleted, userState);
        }
        
        /// <summary>
        /// Receives the completion of every GetGraphicPagesAsync request started on this client, in
        /// whatever order the replies finish.
        /// </summary>
        private void OnGetGraphicPagesOperationCompleted(object arg) {
            if ((this.GetGraphicPagesCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The event args get the whole Results array. Indices 1 to 3 hold NrOfPages,
                // BlocksPerPage_X and BlocksPerPage_Y, as in the blocking call.
                this.GetGraphicPagesCompleted(this, new GetGraphicPagesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// The shortest graphic request, with six int inputs and one string out value. Unlike
        /// GetGraphic2, it has no GraphicSubNr input and no second string.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetGraphic", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetGraphic(int Handle, int Graphic_Nr, int Part_Nr, int Char_Nr, int Width, int Height, out string GraphicStr) {
            // Six int inputs. Width and Height come after the part and characteristic numbers, not
            // before.
            object[] results = this.Invoke("GetGraphic", new object[] {
                        Handle,
                        Graphic_Nr,
                        Part_Nr,
                        Char_Nr,
                        Width,
                        Height});
            // Index 1 is GraphicStr. The cast gives null if the response carries no value.
            GraphicStr = ((string)(results[1]));
            // Example: results {0, "abc"} sets GraphicStr to "abc" and returns 0.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Starts the same six-input request without blocking; the string and the result code
        /// arrive through GetGraphicCompleted.
        /// </summary>
        public void GetGraphicAsync(int Handle, int Graphic_Nr, int Part_Nr, int Char_Nr, int Width, int Height) {
            this.GetGraphicAsync(Handle, Graphic_Nr, Part_Nr, Char_Nr, Width, Height, null);
        }
        
        public void GetGraphicAsync(int Handle, int Graphic_Nr, int Part_Nr, int Char_Nr, int Width, int Height, object userState) {
            // The same lazy rule as the other operations applies: one SendOrPostCallback per
            // operation, stored in GetGraphicOperationCompleted once it is first needed.
            if ((this.GetGraphicOperationCompleted == null)) {
                this.GetGraphicOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetGraphicOperationCompleted);
            }
            // Width and Height are at positions 4 and 5, after Char_Nr, exactly as in the blocking
            // GetGraphic array.
            this.InvokeAsync("GetGraphic", new object[] {
                        Handle,
                        Graphic_Nr,
                        Part_Nr,
                        Char_Nr,
                        Width,
                        Height}, this.GetGraphicOperationCompleted, userState);
        }

        private void OnGetGraphicOperationCompleted(object arg) {
            if ((this.GetGraphicCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The event args wrap Results with the layout {result code, GraphicStr}, unchanged
                // from the reply.
                this.GetGraphicCompleted(this, new GetGraphicCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Adds GraphicSubNr between Graphic_Nr and Part_Nr and returns a second string,
        /// GrafiktransferInfo. The other inputs are the same as in GetGraphic.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetGraphic2", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetGraphic2(int Handle, int Graphic_Nr, int GraphicSubNr, int Part_Nr, int Char_Nr, int Width, int Height, out string GraphicStr, out string GrafiktransferInfo) {
            // Seven inputs. Because GraphicSubNr is inserted at position 2, every later value sits
            // one slot further on than in GetGraphic, so the two arrays cannot be swapped for each
            // other.
            object[] results = this.Invoke("GetGraphic2", new object[] {
                        Handle,
                        Graphic_Nr,
                        GraphicSubNr,
                        Part_Nr,
                        Char_Nr,
                        Width,
                        Height});
            // Out values in declaration order: index 1 is GraphicStr and index 2 is
            // GrafiktransferInfo.
            GraphicStr = ((string)(results[1]));
            GrafiktransferInfo = ((string)(results[2]));
            // Example: results {0, "a", "b"} sets GraphicStr to "a" and GrafiktransferInfo to "b",
            // and returns 0.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Like the other short overloads, its only action is to call the full overload with a null
        /// userState.
        /// </summary>
        public void GetGraphic2Async(int Handle, int Graphic_Nr, int GraphicSubNr, int Part_Nr, int Char_Nr, int Width, int Height) {
            this.GetGraphic2Async(Handle, Graphic_Nr, GraphicSubNr, Part_Nr, Char_Nr, Width, Height, null);
        }
        
        public void GetGraphic2Async(int Handle, int Graphic_Nr, int GraphicSubNr, int Part_Nr, int Char_Nr, int Width, int Height, object userState) {
            if ((this.GetGraphic2OperationCompleted == null)) {
                this.GetGraphic2OperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetGraphic2OperationCompleted);
            }
            // Keeps the seven inputs in the blocking GetGraphic2 order. The reply reaches
            // OnGetGraphic2OperationCompleted with Results laid out as {result code, GraphicStr,
            // GrafiktransferInfo}.
            this.InvokeAsync("GetGraphic2", new object[] {
                        Handle,
                        Graphic_Nr,
                        GraphicSubNr,
                        Part_Nr,
                        Char_Nr,
                        Width,
                        Height}, this.GetGraphic2OperationCompleted, userState);
        }

        private void OnGetGraphic2OperationCompleted(object arg) {
            if ((this.GetGraphic2Completed != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Both strings travel inside Results. The event args take the array as it is and
                // do not reorder it.
                this.GetGraphic2Completed(this, new GetGraphic2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Takes each x and y selection as PartNr, CharNr, ValueNr, NrOfValues and then GroupNr,
        /// and puts Width and Height before NrOfColumns and NrOfRows. OutputFormat is the last
        /// input. The signature matches GetGraphicExt4 parameter for parameter.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetGraphicExt", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetGraphicExt(int Handle, int GraphicNr, int GraphicSubNr, 
                int PartNr_x, int CharNr_x, int ValueNr_x, int NrOfValues_x, int GroupNr_x, 
                int PartNr_y, int CharNr_y, int ValueNr_y, int NrOfValues_y, int GroupNr_y, 
                int Width, int Height, int NrOfColumns, int NrOfRows, int ConfigID, int OutputFormat, 
                out string GraphicStr) {
            // The array follows this method's own parameter order, not the order used by
            // GetGraphicPages or GetGraphicExt2.
            object[] results = this.Invoke("GetGraphicExt", new object[] {
                        Handle,
                        GraphicNr,
                        GraphicSubNr,
                        PartNr_x,
                        CharNr_x,
                        ValueNr_x,
                        NrOfValues_x,
                        GroupNr_x,
                        PartNr_y,
                        CharNr_y,
                        ValueNr_y,
                        NrOfValues_y,
                        GroupNr_y,
                        Width,
                        Height,
                        NrOfColumns,
                        NrOfRows,
                        ConfigID,
                        OutputFormat});
            // Only one out value, so the result code is at index 0 and GraphicStr at index 1.
            GraphicStr = ((string)(results[1]));
            // Only the result code and one string come back. Unlike GetGraphicExt2, no block
            // counts are returned.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Nineteen inputs and no out value; GraphicStr and the result code arrive through
        /// GetGraphicExtCompleted.
        /// </summary>
        public void GetGraphicExtAsync(int Handle, int GraphicNr, int GraphicSubNr, int PartNr_x, int CharNr_x, int ValueNr_x, int NrOfValues_x, int GroupNr_x, int PartNr_y, int CharNr_y, int ValueNr_y, int NrOfValues_y, int GroupNr_y, int Width, int Height, int NrOfColumns, int NrOfRows, int ConfigID, int OutputFormat) {
            this.GetGraphicExtAsync(Handle, GraphicNr, GraphicSubNr, PartNr_x, CharNr_x, ValueNr_x, NrOfValues_x, GroupNr_x, PartNr_y, CharNr_y, ValueNr_y, NrOfValues_y, GroupNr_y, Width, Height, NrOfColumns, NrOfRows, ConfigID, OutputFormat, null);
        }
        
        public void GetGraphicExtAsync(int Handle, int GraphicNr, int GraphicSubNr, int PartNr_x, int CharNr_x, int ValueNr_x, int NrOfValues_x, int GroupNr_x, int PartNr_y, int CharNr_y, int ValueNr_y, int NrOfValues_y, int GroupNr_y, int Width, int Height, int NrOfColumns, int NrOfRows, int ConfigID, int OutputFormat, object userState) {
            if ((this.GetGraphicExtOperationCompleted == null)) {
                this.GetGraphicExtOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetGraphicExtOperationCompleted);
            }
            // GroupNr_x follows NrOfValues_x at position 7, and GroupNr_y follows NrOfValues_y at
            // position 12. This matches the blocking GetGraphicExt, not the GetGraphicPages
            // layout, where each GroupNr comes right after PartNr.
            this.InvokeAsync("GetGraphicExt", new object[] {
                        Handle,
                        GraphicNr,
                        GraphicSubNr,
                        PartNr_x,
                        CharNr_x,
                        ValueNr_x,
                        NrOfValues_x,
                        GroupNr_x,
                        PartNr_y,
                        CharNr_y,
                        ValueNr_y,
                        NrOfValues_y,
                        GroupNr_y,
                        Width,
                        Height,
                        NrOfColumns,
                        NrOfRows,
                        ConfigID,
                        OutputFormat}, this.GetGraphicExtOperationCompleted, userState);
        }
        
        private void OnGetGraphicExtOperationCompleted(object arg) {
            if ((this.GetGraphicExtCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Raises GetGraphicExtCompleted with Results laid out as {result code,
                // GraphicStr}.
                this.GetGraphicExtCompleted(this, new GetGraphicExtCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Uses the GetGraphicPages layout for the x and y selections, then adds a MarkStart group
        /// and a MarkEnd group, each given as PartNr, GroupNr, CharNr and ValueNr, followed by
        /// NrOfColumns, NrOfRows, Width, Height, ConfigID, PageBlockStart_X, PageBlockStart_Y and
        /// OutputFormat. It returns two block counts alongside the string.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetGraphicExt2", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetGraphicExt2(int Handle, int GraphicNr, int GraphicSubNr, 
                int PartNr_x, int GroupNr_x, int CharNr_x, int ValueNr_x, int NrOfValues_x, 
                int PartNr_y, int GroupNr_y, int CharNr_y, int ValueNr_y, int NrOfValues_y, 
                int PartNr_MarkStart, int GroupNr_MarkStart, int CharNr_MarkStart, int ValueNr_MarkStart, 
                int PartNr_MarkEnd, int GroupNr_MarkEnd, int CharNr_MarkEnd, int ValueNr_MarkEnd, 
                int NrOfColumns, int NrOfRows, 
                int Width, int Height, int ConfigID, int PageBlockStart_X, int PageBlockStart_Y, 
                int OutputFormat, 
                out int NrOfBlocksInPage_X, 
                out int NrOfBlocksInPage_Y, 
                out string GraphicStr) {
            // Twenty-nine int inputs sent by position. Any change to the order must be made the
            // same way in GetGraphicExt2Async.
            object[] results = this.Invoke("GetGraphicExt2", new object[] {
                        Handle,
                        GraphicNr,
                        GraphicSubNr,
                        PartNr_x,
                        GroupNr_x,
                        CharNr_x,
                        ValueNr_x,
                        NrOfValues_x,
                        PartNr_y,
                        GroupNr_y,
                        CharNr_y,
                        ValueNr_y,
                        NrOfValues_y,
                        PartNr_MarkStart,
                        GroupNr_MarkStart,
                        CharNr_MarkStart,
                        ValueNr_MarkStart,
                        PartNr_MarkEnd,
                        GroupNr_MarkEnd,
                        CharNr_MarkEnd,
                        ValueNr_MarkEnd,
                        NrOfColumns,
                        NrOfRows,
                        Width,
                        Height,
                        ConfigID,
                        PageBlockStart_X,
                        PageBlockStart_Y,
                        OutputFormat});
            // Index 1 is NrOfBlocksInPage_X and index 2 is NrOfBlocksInPage_Y. They come before
            // GraphicStr at index 3 because that is their declaration order.
            NrOfBlocksInPage_X = ((int)(results[1]));
            // Example: results {0, 2, 3, "s"} sets NrOfBlocksInPage_X to 2, NrOfBlocksInPage_Y to
            // 3 and GraphicStr to "s", and returns 0.
            NrOfBlocksInPage_Y = ((int)(results[2]));
            // Reading GraphicStr from index 1 would throw InvalidCastException here, because that
            // slot holds a boxed int, not a string.
            GraphicStr = ((string)(results[3]));
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Twenty-nine inputs and no out values; the block counts and GraphicStr arrive through
        /// GetGraphicExt2Completed.
        /// </summary>
        public void GetGraphicExt2Async(int Handle, int GraphicNr, int GraphicSubNr, int PartNr_x, int GroupNr_x, int CharNr_x, int ValueNr_x, int NrOfValues_x, int PartNr_y, int GroupNr_y, int CharNr_y, int ValueNr_y, int NrOfValues_y, int PartNr_MarkStart, int GroupNr_MarkStart, int CharNr_MarkStart, int ValueNr_MarkStart, int PartNr_MarkEnd, int GroupNr_MarkEnd, int CharNr_MarkEnd, int ValueNr_MarkEnd, int NrOfColumns, int NrOfRows, int Width, int Height, int ConfigID, int PageBlockStart_X, int PageBlockStart_Y, int OutputFormat) {
            this.GetGraphicExt2Async(Handle, GraphicNr, GraphicSubNr, PartNr_x, GroupNr_x, CharNr_x, ValueNr_x, NrOfValues_x, PartNr_y, GroupNr_y, CharNr_y, ValueNr_y, NrOfValues_y, PartNr_MarkStart, GroupNr_MarkStart, CharNr_MarkStart, ValueNr_MarkStart, PartNr_MarkEnd, GroupNr_MarkEnd, CharNr_MarkEnd, ValueNr_MarkEnd, NrOfColumns, NrOfRows, Width, Height, ConfigID, PageBlockStart_X, PageBlockStart_Y, OutputFormat, null);
        }
        
        public void GetGraphicExt2Async(int Handle, int GraphicNr, int GraphicSubNr, int PartNr_x, int GroupNr_x, int CharNr_x, int ValueNr_x, int NrOfValues_x, int PartNr_y, int GroupNr_y, int CharNr_y, int ValueNr_y, int NrOfValues_y, int PartNr_MarkStart, int GroupNr_MarkStart, int CharNr_MarkStart, int ValueNr_MarkStart, int PartNr_MarkEnd, int GroupNr_MarkEnd, int CharNr_MarkEnd, int ValueNr_MarkEnd, int NrOfColumns, int NrOfRows, int Width, int Height, int ConfigID, int PageBlockStart_X, int PageBlockStart_Y, int OutputFormat, object userState) {
            if ((this.GetGraphicExt2OperationCompleted == null)) {
                this.GetGraphicExt2OperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetGraphicExt2OperationCompleted);
            }
            // The MarkStart values take positions 13 to 16 and the MarkEnd values 17 to 20.
            // NrOfColumns and NrOfRows are at 21 and 22, Width and Height at 23 and 24, ConfigID
            // at 25, the two PageBlockStart values at 26 and 27, and OutputFormat at 28, as in the
            // blocking call.
            this.InvokeAsync("GetGraphicExt2", new object[] {
                        Handle,
                        GraphicNr,
                        GraphicSubNr,
                        PartNr_x,
                        GroupNr_x,
                        CharNr_x,
                        ValueNr_x,
                        NrOfValues_x,
                        PartNr_y,
                        GroupNr_y,
                        CharNr_y,
                        ValueNr_y,
                        NrOfValues_y,
                        PartNr_MarkStart,
                        GroupNr_MarkStart,
                        CharNr_MarkStart,
                        ValueNr_MarkStart,
                        PartNr_MarkEnd,
                        GroupNr_MarkEnd,
                        CharNr_MarkEnd,
                        ValueNr_MarkEnd,
                        NrOfColumns,
                        NrOfRows,
                        Width,
                        Height,
                        ConfigID,
                        PageBlockStart_X,
                        PageBlockStart_Y,
                        OutputFormat}, this.GetGraphicExt2OperationCompleted, userState);
        }
        
        private void OnGetGraphicExt2OperationCompleted(object arg) {
            if ((this.GetGraphicExt2Completed != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results here has four entries: the result code, NrOfBlocksInPage_X,
                // NrOfBlocksInPage_Y and GraphicStr.
                this.GetGraphicExt2Completed(this, new GetGraphicExt2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same order as GetGraphicExt2, except that the ten x and y selection values are strings
        /// and Handle_Mark is inserted before the mark values, which makes thirty inputs. The
        /// string inputs are sent as given; nothing here parses or checks them. The out values and
        /// their indices match GetGraphicExt2.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetGraphicExt3", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetGraphicExt3(int Handle, int GraphicNr, int GraphicSubNr, string PartNr_x, string GroupNr_x, string CharNr_x, string ValueNr_x, string NrOfValues_x, string PartNr_y, string GroupNr_y, string CharNr_y, string ValueNr_y, string NrOfValues_y, int Handle_Mark, int PartNr_MarkStart, int GroupNr_MarkStart, int CharNr_MarkStart, int ValueNr_MarkStart, int PartNr_MarkEnd, int GroupNr_MarkEnd, int CharNr_MarkEnd, int ValueNr_MarkEnd, int NrOfColumns, int NrOfRows, int Width, int Height, int ConfigID, int PageBlockStart_X, int PageBlockStart_Y, int OutputFormat, out int NrOfBlocksInPage_X, out int NrOfBlocksInPage_Y, out string GraphicStr) {
            // Mixed string and int values in a fixed order. A string put into an int slot, or the
            // other way round, no longer matches what the service expects.
            object[] results = this.Invoke("GetGraphicExt3", new object[] {
                        Handle,
                        GraphicNr,
                        GraphicSubNr,
                        PartNr_x,
                        GroupNr_x,
                        CharNr_x,
                        ValueNr_x,
                        NrOfValues_x,
                        PartNr_y,
                        GroupNr_y,
                        CharNr_y,
                        ValueNr_y,
                        NrOfValues_y,
                        Handle_Mark,
                        PartNr_MarkStart,
                        GroupNr_MarkStart,
                        CharNr_MarkStart,
                        ValueNr_MarkStart,
                        PartNr_MarkEnd,
                        GroupNr_MarkEnd,
                        CharNr_MarkEnd,
                        ValueNr_MarkEnd,
                        NrOfColumns,
                        NrOfRows,
                        Width,
                        Height,
                        ConfigID,
                        PageBlockStart_X,
                        PageBlockStart_Y,
                        OutputFormat});
            // Same result layout as GetGraphicExt2: the two block counts at indices 1 and 2, then
            // GraphicStr at index 3.
            NrOfBlocksInPage_X = ((int)(results[1]));
            // Example: results {0, 1, 4, "s"} sets NrOfBlocksInPage_X to 1, NrOfBlocksInPage_Y to
            // 4 and GraphicStr to "s", and returns 0.
            NrOfBlocksInPage_Y = ((int)(results[2]));
            GraphicStr = ((string)(results[3]));
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Thirty inputs and no out values; the results come through GetGraphicExt3Completed.
        /// </summary>
        public void GetGraphicExt3Async(int Handle, int GraphicNr, int GraphicSubNr, string PartNr_x, string GroupNr_x, string CharNr_x, string ValueNr_x, string NrOfValues_x, string PartNr_y, string GroupNr_y, string CharNr_y, string ValueNr_y, string NrOfValues_y, int Handle_Mark, int PartNr_MarkStart, int GroupNr_MarkStart, int CharNr_MarkStart, int ValueNr_MarkStart, int PartNr_MarkEnd, int GroupNr_MarkEnd, int CharNr_MarkEnd, int ValueNr_MarkEnd, int NrOfColumns, int NrOfRows, int Width, int Height, int ConfigID, int PageBlockStart_X, int PageBlockStart_Y, int OutputFormat) {
            this.GetGraphicExt3Async(Handle, GraphicNr, GraphicSubNr, PartNr_x, GroupNr_x, CharNr_x, ValueNr_x, NrOfValues_x, PartNr_y, GroupNr_y, CharNr_y, ValueNr_y, NrOfValues_y, Handle_Mark, PartNr_MarkStart, GroupNr_MarkStart, CharNr_MarkStart, ValueNr_MarkStart, PartNr_MarkEnd, GroupNr_MarkEnd, CharNr_MarkEnd, ValueNr_MarkEnd, NrOfColumns, NrOfRows, Width, Height, ConfigID, PageBlockStart_X, PageBlockStart_Y, OutputFormat, null);
        }
        
        public void GetGraphicExt3Async(int Handle, int GraphicNr, int GraphicSubNr, string PartNr_x, string GroupNr_x, string CharNr_x, string ValueNr_x, string NrOfValues_x, string PartNr_y, string GroupNr_y, string CharNr_y, string ValueNr_y, string NrOfValues_y, int Handle_Mark, int PartNr_MarkStart, int GroupNr_MarkStart, int CharNr_MarkStart, int ValueNr_MarkStart, int PartNr_MarkEnd, int GroupNr_MarkEnd, int CharNr_MarkEnd, int ValueNr_MarkEnd, int NrOfColumns, int NrOfRows, int Width, int Height, int ConfigID, int PageBlockStart_X, int PageBlockStart_Y, int OutputFormat, object userState) {
            if ((this.GetGraphicExt3OperationCompleted == null)) {
                this.GetGraphicExt3OperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetGraphicExt3OperationCompleted);
            }
            // Handle_Mark sits at position 13, so every mark value is one slot later than in
            // GetGraphicExt2Async, for example PartNr_MarkStart at 14 rather than 13.
            this.InvokeAsync("GetGraphicExt3", new object[] {
                        Handle,
                        GraphicNr,
                        GraphicSubNr,
                        PartNr_x,
                        GroupNr_x,
                        CharNr_x,
                        ValueNr_x,
                        NrOfValues_x,
                        PartNr_y,
                        GroupNr_y,
                        CharNr_y,
                        ValueNr_y,
                        NrOfValues_y,
                        Handle_Mark,
                        PartNr_MarkStart,
                        GroupNr_MarkStart,
                        CharNr_MarkStart,
                        ValueNr_MarkStart,
                        PartNr_MarkEnd,
                        GroupNr_MarkEnd,
                        CharNr_MarkEnd,
                        ValueNr_MarkEnd,
                        NrOfColumns,
                        NrOfRows,
                        Width,
                        Height,
                        ConfigID,
                        PageBlockStart_X,
                        PageBlockStart_Y,
                        OutputFormat}, this.GetGraphicExt3OperationCompleted, userState);
        }
        
        private void OnGetGraphicExt3OperationCompleted(object arg) {
            if ((this.GetGraphicExt3Completed != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The Results layout is the same as in GetGraphicExt2: the result code, then the
                // two block counts, then GraphicStr.
                this.GetGraphicExt3Completed(this, new GetGraphicExt3CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same parameter list and order as GetGraphicExt; only the operation name in the attribute
        /// and in the Invoke call differs. A change to one method's layout therefore does not carry
        /// over to the other.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetGraphicExt4", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetGraphicExt4(int Handle, int GraphicNr, int GraphicSubNr, 
                int PartNr_x, int CharNr_x, int ValueNr_x, int NrOfValues_x, int GroupNr_x, 
                int PartNr_y, int CharNr_y, int ValueNr_y, int NrOfValues_y, int GroupNr_y, 
                int Width, int Height, int NrOfColumns, int NrOfRows, int ConfigID, int OutputFormat, 
                out string GraphicStr) {
            // The name "GetGraphicExt4" picks the service operation. Matching parameters do not
            // make this call go to GetGraphicExt.
            object[] results = this.Invoke("GetGraphicExt4", new object[] {
                        Handle,
                        GraphicNr,
                        GraphicSubNr,
                        PartNr_x,
                        CharNr_x,
                        ValueNr_x,
                        NrOfValues_x,
                        GroupNr_x,
                        PartNr_y,
                        CharNr_y,
                        ValueNr_y,
                        NrOfValues_y,
                        GroupNr_y,
                        Width,
                        Height,
                        NrOfColumns,
                        NrOfRows,
                        ConfigID,
                        OutputFormat});
            // Index 1 is GraphicStr, and the result code is at index 0.
            GraphicStr = ((string)(results[1]));
            // Example: results {0, "s"} sets GraphicStr to "s" and returns 0.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Nineteen inputs and no out value; GraphicStr and the result code arrive through
        /// GetGraphicExt4Completed.
        /// </summary>
        public void GetGraphicExt4Async(int Handle, int GraphicNr, int GraphicSubNr, int PartNr_x, int CharNr_x, int ValueNr_x, int NrOfValues_x, int GroupNr_x, int PartNr_y, int CharNr_y, int ValueNr_y, int NrOfValues_y, int GroupNr_y, int Width, int Height, int NrOfColumns, int NrOfRows, int ConfigID, int OutputFormat) {
            this.GetGraphicExt4Async(Handle, GraphicNr, GraphicSubNr, PartNr_x, CharNr_x, ValueNr_x, NrOfValues_x, GroupNr_x, PartNr_y, CharNr_y, ValueNr_y, NrOfValues_y, GroupNr_y, Width, Height, NrOfColumns, NrOfRows, ConfigID, OutputFormat, null);
        }
        
        public void GetGraphicExt4Async(int Handle, int GraphicNr, int GraphicSubNr, int PartNr_x, int CharNr_x, int ValueNr_x, int NrOfValues_x, int GroupNr_x, int PartNr_y, int CharNr_y, int ValueNr_y, int NrOfValues_y, int GroupNr_y, int Width, int Height, int NrOfColumns, int NrOfRows, int ConfigID, int OutputFormat, object userState) {
            if ((this.GetGraphicExt4OperationCompleted == null)) {
                this.GetGraphicExt4OperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetGraphicExt4OperationCompleted);
            }
            // Same nineteen-value order as GetGraphicExtAsync. Only the operation name passed to
            // InvokeAsync differs, and that name decides which service operation runs.
            this.InvokeAsync("GetGraphicExt4", new object[] {
                        Handle,
                        GraphicNr,
                        GraphicSubNr,
                        PartNr_x,
                        CharNr_x,
                        ValueNr_x,
                        NrOfValues_x,
                        GroupNr_x,
                        PartNr_y,
                        CharNr_y,
                        ValueNr_y,
                        NrOfValues_y,
                        GroupNr_y,
                        Width,
                        Height,
                        NrOfColumns,
                        NrOfRows,
                        ConfigID,
                        OutputFormat}, this.GetGraphicExt4OperationCompleted, userState);
        }
        
        /// <summary>
        /// Like every handler here, this does nothing when no subscriber is attached, so an
        /// asynchronous call made without one has a result nobody sees.
        /// </summary>
        private void OnGetGraphicExt4OperationCompleted(object arg) {
            if ((this.GetGraphicExt4Completed != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results is passed on with the layout {result code, GraphicStr}, together with
                // Error, Cancelled and the caller's userState.
                this.GetGraphicExt4Completed(this, new GetGraphicExt4CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
    }
}
