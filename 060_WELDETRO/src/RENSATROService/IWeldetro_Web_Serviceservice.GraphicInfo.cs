/*
 * Wraps remote SOAP RPC operations for graphics, data positions at a screen coordinate, reports,
 * and part, characteristic and value information as typed methods on a partial client class. Each
 * synchronous method packs its inputs into an object array in parameter order and passes it with
 * the operation name to Invoke. It then unboxes the returned array: slot 0 becomes the int return
 * value, and the later slots fill the out and ref parameters in declaration order. Every operation
 * except GetValueInfo also has two Async overloads; the short one forwards a null user state. The
 * long one lazily caches a SendOrPostCallback and calls InvokeAsync, and a private handler then
 * turns the raw completion into the operation's typed Completed event.
 */
namespace WELDETRO.RENSATROService {
    using System.Web.Services;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    
    
    public partial class IQdas_Web_Serviceservice {
        
        /// <summary>
        /// The first string is sent as the SOAPAction of the request, and RequestNamespace and
        /// ResponseNamespace qualify the RPC wrapper elements. The next attribute reads the return
        /// value from the response element named Result. All three strings must match the server's
        /// contract, so copying this block to a new operation means changing the text after the '#'
        /// as well as the Invoke name.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetGraphicAndInfo", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetGraphicAndInfo(int Handle, int GraphicNr, int GraphicSubNr, string PartNr_x, string GroupNr_x, string CharNr_x, string ValueNr_x, string NrOfValues_x, string PartNr_y, string GroupNr_y, string CharNr_y, string ValueNr_y, string NrOfValues_y, int Handle_Mark, int PartNr_MarkStart, int GroupNr_MarkStart, int CharNr_MarkStart, int ValueNr_MarkStart, int PartNr_MarkEnd, int GroupNr_MarkEnd, int CharNr_MarkEnd, int ValueNr_MarkEnd, int NrOfColumns, int NrOfRows, int Width, int Height, int ConfigID, int PageBlockStart_X, int PageBlockStart_Y, int OutputFormat, int ControlCode, out int NrOfBlocksInPage_X, out int NrOfBlocksInPage_Y, out string GraphicStr, out string GrafiktransferInfo) {
            // Invoke serializes this array by position against the method's in parameters, so it
            // holds exactly the 31 inputs in signature order and leaves out the 4 out-only
            // parameters. The call blocks until the response arrives. If it throws on a fault or a
            // transport error, none of the out parameters is assigned and the exception reaches
            // the caller.
            object[] results = this.Invoke("GetGraphicAndInfo", new object[] {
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
                        OutputFormat,
                        ControlCode});
            // Slots 1 to 4 mirror the out parameters in declaration order. Each int cast is an
            // unbox, so a null or differently typed slot throws here, and the remaining outs are
            // never set.
            NrOfBlocksInPage_X = ((int)(results[1]));
            NrOfBlocksInPage_Y = ((int)(results[2]));
            // A string cast lets null through, so GraphicStr and, on the next line,
            // GrafiktransferInfo can reach the caller as null where an int slot would throw.
            GraphicStr = ((string)(results[3]));
            GrafiktransferInfo = ((string)(results[4]));
            // Slot 0 carries the Result element. Its value is returned unchanged, and no code here
            // checks it or acts on it.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Starts the call without a user state. The completed event then reports a null UserState,
        /// so a handler cannot tell overlapping calls of this operation apart.
        /// </summary>
        public void GetGraphicAndInfoAsync(int Handle, int GraphicNr, int GraphicSubNr, string PartNr_x, string GroupNr_x, string CharNr_x, string ValueNr_x, string NrOfValues_x, string PartNr_y, string GroupNr_y, string CharNr_y, string ValueNr_y, string NrOfValues_y, int Handle_Mark, int PartNr_MarkStart, int GroupNr_MarkStart, int CharNr_MarkStart, int ValueNr_MarkStart, int PartNr_MarkEnd, int GroupNr_MarkEnd, int CharNr_MarkEnd, int ValueNr_MarkEnd, int NrOfColumns, int NrOfRows, int Width, int Height, int ConfigID, int PageBlockStart_X, int PageBlockStart_Y, int OutputFormat, int ControlCode) {
            // Forwards every argument unchanged in the same order and adds null as the last
            // argument.
            this.GetGraphicAndInfoAsync(Handle, GraphicNr, GraphicSubNr, PartNr_x, GroupNr_x, CharNr_x, ValueNr_x, NrOfValues_x, PartNr_y, GroupNr_y, CharNr_y, ValueNr_y, NrOfValues_y, Handle_Mark, PartNr_MarkStart, GroupNr_MarkStart, CharNr_MarkStart, ValueNr_MarkStart, PartNr_MarkEnd, GroupNr_MarkEnd, CharNr_MarkEnd, ValueNr_MarkEnd, NrOfColumns, NrOfRows, Width, Height, ConfigID, PageBlockStart_X, PageBlockStart_Y, OutputFormat, ControlCode, null);
        }
        
        /// <summary>
        /// Returns as soon as the request is started. Because this overload has no out parameters,
        /// all results arrive only through the GetGraphicAndInfoCompleted event.
        /// </summary>
        public void GetGraphicAndInfoAsync(int Handle, int GraphicNr, int GraphicSubNr, string PartNr_x, string GroupNr_x, string CharNr_x, string ValueNr_x, string NrOfValues_x, string PartNr_y, string GroupNr_y, string CharNr_y, string ValueNr_y, string NrOfValues_y, int Handle_Mark, int PartNr_MarkStart, int GroupNr_MarkStart, int CharNr_MarkStart, int ValueNr_MarkStart, int PartNr_MarkEnd, int GroupNr_MarkEnd, int CharNr_MarkEnd, int ValueNr_MarkEnd, int NrOfColumns, int NrOfRows, int Width, int Height, int ConfigID, int PageBlockStart_X, int PageBlockStart_Y, int OutputFormat, int ControlCode, object userState) {
            // The delegate is created on the first asynchronous call and kept in the field. Later
            // calls on the same instance reuse it, and all of them route to the one private
            // handler.
            if ((this.GetGraphicAndInfoOperationCompleted == null)) {
                this.GetGraphicAndInfoOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetGraphicAndInfoOperationCompleted);
            }
            // Sends the same 31 inputs in the same order as the synchronous version. The cached
            // callback and userState go along, so the handler receives the state back with the
            // results.
            this.InvokeAsync("GetGraphicAndInfo", new object[] {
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
                        OutputFormat,
                        ControlCode}, this.GetGraphicAndInfoOperationCompleted, userState);
        }
        
        /// <summary>
        /// Called through the cached callback once the call finishes, fails or is cancelled. The
        /// argument is treated as the InvokeCompletedEventArgs that InvokeAsync supplies.
        /// </summary>
        private void OnGetGraphicAndInfoOperationCompleted(object arg) {
            // With no subscriber the outcome is discarded, including any error, so a failed call
            // goes unnoticed.
            if ((this.GetGraphicAndInfoCompleted != null)) {
                // The cast throws if the argument is anything other than InvokeCompletedEventArgs,
                // so the handler is only meant to run through InvokeAsync.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results is the same layout the synchronous method unpacks, with slot 0 as the
                // return value followed by the out values. Error, Cancelled and UserState are
                // passed on unchanged.
                this.GetGraphicAndInfoCompleted(this, new GetGraphicAndInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Positions travel here as ints, not strings, and each GroupNr input follows NrOfValues
        /// instead of PartNr. Values copied between this call and GetGraphicAndInfo must therefore
        /// be matched by name, not by position.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetDataPositionByCoordExt", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetDataPositionByCoordExt(int Handle, int GraficNr, int GraficSubNr, int PartNr_x, int CharNr_x, int ValueNr_x, int NrOfValues_x, int GroupNr_x, int PartNr_y, int CharNr_y, int ValueNr_y, int NrOfValues_y, int GroupNr_y, int NrOfColumns, int NrOfRows, byte GetPositionOnly, int Width, int Height, int ConfigID, int OutputFormat, ref int X, ref int Y, out int ChildHandle, out int PartNrOut_x, out int GroupNrOut_x, out int CharNrOut_x, out int ValueNrOut_x, out int PartNrOut_y, out int GroupNrOut_y, out int CharNrOut_y, out int ValueNrOut_y, out string GraphicStr) {
            // The 22 inputs end with X and Y. Because both are ref parameters, their current
            // values are sent, and they are the only parameters that are both sent and read back.
            object[] results = this.Invoke("GetDataPositionByCoordExt", new object[] {
                        Handle,
                        GraficNr,
                        GraficSubNr,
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
                        NrOfColumns,
                        NrOfRows,
                        GetPositionOnly,
                        Width,
                        Height,
                        ConfigID,
                        OutputFormat,
                        X,
                        Y});
            // The returned X and Y overwrite the caller's variables. For example, after calling
            // with X = 120 and Y = 45, the caller's variables hold whatever slots 1 and 2 contain,
            // and the values passed in are gone.
            X = ((int)(results[1]));
            Y = ((int)(results[2]));
            // Slots 3 to 12 follow the declaration order of the outs: ChildHandle, then four x
            // outs, then four y outs, then the graphic string. The outs list GroupNr before
            // CharNr, unlike the inputs.
            ChildHandle = ((int)(results[3]));
            PartNrOut_x = ((int)(results[4]));
            GroupNrOut_x = ((int)(results[5]));
            CharNrOut_x = ((int)(results[6]));
            ValueNrOut_x = ((int)(results[7]));
            PartNrOut_y = ((int)(results[8]));
            GroupNrOut_y = ((int)(results[9]));
            CharNrOut_y = ((int)(results[10]));
            ValueNrOut_y = ((int)(results[11]));
            // GraphicStr may come back null, because string casts do not reject null.
            GraphicStr = ((string)(results[12]));
            // The return value is read last, after every ref and out parameter has been assigned
            // from its slot.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// X and Y are plain ints in the asynchronous form. Any coordinates the server returns
        /// reach the caller only through the Completed event's results, never through these
        /// arguments.
        /// </summary>
        public void GetDataPositionByCoordExtAsync(int Handle, int GraficNr, int GraficSubNr, int PartNr_x, int CharNr_x, int ValueNr_x, int NrOfValues_x, int GroupNr_x, int PartNr_y, int CharNr_y, int ValueNr_y, int NrOfValues_y, int GroupNr_y, int NrOfColumns, int NrOfRows, byte GetPositionOnly, int Width, int Height, int ConfigID, int OutputFormat, int X, int Y) {
            // Forwards all 22 inputs in order with a null user state.
            this.GetDataPositionByCoordExtAsync(Handle, GraficNr, GraficSubNr, PartNr_x, CharNr_x, ValueNr_x, NrOfValues_x, GroupNr_x, PartNr_y, CharNr_y, ValueNr_y, NrOfValues_y, GroupNr_y, NrOfColumns, NrOfRows, GetPositionOnly, Width, Height, ConfigID, OutputFormat, X, Y, null);
        }
        
        /// <summary>
        /// Starts the position lookup without blocking and returns immediately. The outcome is
        /// reported through GetDataPositionByCoordExtCompleted.
        /// </summary>
        public void GetDataPositionByCoordExtAsync(int Handle, int GraficNr, int GraficSubNr, int PartNr_x, int CharNr_x, int ValueNr_x, int NrOfValues_x, int GroupNr_x, int PartNr_y, int CharNr_y, int ValueNr_y, int NrOfValues_y, int GroupNr_y, int NrOfColumns, int NrOfRows, byte GetPositionOnly, int Width, int Height, int ConfigID, int OutputFormat, int X, int Y, object userState) {
            // Builds the callback for this operation once per instance; calls after that reuse the
            // stored delegate.
            if ((this.GetDataPositionByCoordExtOperationCompleted == null)) {
                this.GetDataPositionByCoordExtOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetDataPositionByCoordExtOperationCompleted);
            }
            // The input order must stay identical to the synchronous signature, because both paths
            // serialize the same parameter layout.
            this.InvokeAsync("GetDataPositionByCoordExt", new object[] {
                        Handle,
                        GraficNr,
                        GraficSubNr,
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
                        NrOfColumns,
                        NrOfRows,
                        GetPositionOnly,
                        Width,
                        Height,
                        ConfigID,
                        OutputFormat,
                        X,
                        Y}, this.GetDataPositionByCoordExtOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs when an asynchronous position lookup ends. It converts the generic completion into
        /// the operation's own event args.
        /// </summary>
        private void OnGetDataPositionByCoordExtOperationCompleted(object arg) {
            // If nothing has subscribed, the results and any error are dropped.
            if ((this.GetDataPositionByCoordExtCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The typed args carry the raw results array, with slot 0 as the return value and
                // slots 1 to 12 as X, Y and the other outs in declaration order.
                this.GetDataPositionByCoordExtCompleted(this, new GetDataPositionByCoordExtCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Uses the same inputs as GetDataPositionByCoordExt, with PageBlockStartX and
        /// PageBlockStartY inserted before X and Y. It returns nine more outs, including a long
        /// value and an XML string, for 20 output slots in total.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetDataPositionByCoordExt3", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetDataPositionByCoordExt3(int Handle, int GraficNr, int GraficSubNr, int PartNr_x, int CharNr_x, int ValueNr_x, int NrOfValues_x, int GroupNr_x, int PartNr_y, int CharNr_y, int ValueNr_y, int NrOfValues_y, int GroupNr_y, int NrOfColumns, int NrOfRows, byte GetPositionOnly, int Width, int Height, int ConfigID, int OutputFormat, int PageBlockStartX, int PageBlockStartY, ref int X, ref int Y, out int ChildHandle, out int PartNrOut_x, out int GroupNrOut_x, out int CharNrOut_x, out int ValueNrOut_x, out int ValueNrArt_out_x, out int AusgabepunktFeldArtOut, out long AusgabepunktFeldOut, out int AusgabepunktOut, out int AusgabepunktSukeyOut, out int PartNrOut_y, out int GroupNrOut_y, out int CharNrOut_y, out int ValueNrOut_y, out int NrOfPageBlocksX, out int NrOfPageBlocksY, out string XmlInfoStr, out string GraphicStr) {
            // Holds 24 inputs. The two page block values sit between OutputFormat and the ref
            // coordinates, so moving them would shift X and Y into the wrong positions.
            object[] results = this.Invoke("GetDataPositionByCoordExt3", new object[] {
                        Handle,
                        GraficNr,
                        GraficSubNr,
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
                        NrOfColumns,
                        NrOfRows,
                        GetPositionOnly,
                        Width,
                        Height,
                        ConfigID,
                        OutputFormat,
                        PageBlockStartX,
                        PageBlockStartY,
                        X,
                        Y});
            // The slot numbers are tied to the declaration order of the 20 ref and out parameters.
            // Inserting or reordering one shifts every later slot and breaks the casts.
            X = ((int)(results[1]));
            Y = ((int)(results[2]));
            // Slots 3 to 7 hold ChildHandle and the x outs as in GetDataPositionByCoordExt. From
            // slot 8 on the layout differs, so the two mappings cannot be shared.
            ChildHandle = ((int)(results[3]));
            PartNrOut_x = ((int)(results[4]));
            GroupNrOut_x = ((int)(results[5]));
            CharNrOut_x = ((int)(results[6]));
            ValueNrOut_x = ((int)(results[7]));
            ValueNrArt_out_x = ((int)(results[8]));
            AusgabepunktFeldArtOut = ((int)(results[9]));
            // This is the only slot unboxed as long. A boxed value unboxes only to its exact type,
            // so this cast works because the out parameter is declared long; a boxed int here
            // would throw InvalidCastException.
            AusgabepunktFeldOut = ((long)(results[10]));
            AusgabepunktOut = ((int)(results[11]));
            AusgabepunktSukeyOut = ((int)(results[12]));
            // The y outs come after the four Ausgabepunkt slots, in slots 13 to 16 here, not in
            // slots 8 to 11 as in GetDataPositionByCoordExt.
            PartNrOut_y = ((int)(results[13]));
            GroupNrOut_y = ((int)(results[14]));
            CharNrOut_y = ((int)(results[15]));
            ValueNrOut_y = ((int)(results[16]));
            // Slots 17 and 18 return the page block counts, which are separate from the
            // PageBlockStart inputs sent.
            NrOfPageBlocksX = ((int)(results[17]));
            NrOfPageBlocksY = ((int)(results[18]));
            // Both strings can be null when their slots are null. XmlInfoStr comes before
            // GraphicStr in the slot order.
            XmlInfoStr = ((string)(results[19]));
            GraphicStr = ((string)(results[20]));
            // Slot 0 is still the Result element, even though this method has the widest out
            // mapping of the operations shown.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Short form with a null user state. X and Y are passed by value, so updated coordinates
        /// reach the caller only through the completed event.
        /// </summary>
        public void GetDataPositionByCoordExt3Async(int Handle, int GraficNr, int GraficSubNr, int PartNr_x, int CharNr_x, int ValueNr_x, int NrOfValues_x, int GroupNr_x, int PartNr_y, int CharNr_y, int ValueNr_y, int NrOfValues_y, int GroupNr_y, int NrOfColumns, int NrOfRows, byte GetPositionOnly, int Width, int Height, int ConfigID, int OutputFormat, int PageBlockStartX, int PageBlockStartY, int X, int Y) {
            // Passes the 24 inputs in signature order and adds null for the user state.
            this.GetDataPositionByCoordExt3Async(Handle, GraficNr, GraficSubNr, PartNr_x, CharNr_x, ValueNr_x, NrOfValues_x, GroupNr_x, PartNr_y, CharNr_y, ValueNr_y, NrOfValues_y, GroupNr_y, NrOfColumns, NrOfRows, GetPositionOnly, Width, Height, ConfigID, OutputFormat, PageBlockStartX, PageBlockStartY, X, Y, null);
        }
        
        /// <summary>
        /// Starts the lookup and returns immediately. The 20 result slots reach subscribers of
        /// GetDataPositionByCoordExt3Completed through the event args.
        /// </summary>
        public void GetDataPositionByCoordExt3Async(int Handle, int GraficNr, int GraficSubNr, int PartNr_x, int CharNr_x, int ValueNr_x, int NrOfValues_x, int GroupNr_x, int PartNr_y, int CharNr_y, int ValueNr_y, int NrOfValues_y, int GroupNr_y, int NrOfColumns, int NrOfRows, byte GetPositionOnly, int Width, int Height, int ConfigID, int OutputFormat, int PageBlockStartX, int PageBlockStartY, int X, int Y, object userState) {
            // The callback is created lazily once and then stays shared by every asynchronous call
            // of this operation on the instance.
            if ((this.GetDataPositionByCoordExt3OperationCompleted == null)) {
                this.GetDataPositionByCoordExt3OperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetDataPositionByCoordExt3OperationCompleted);
            }
            // The argument array must match the synchronous version's 24 inputs in order,
            // including the page block values before X and Y.
            this.InvokeAsync("GetDataPositionByCoordExt3", new object[] {
                        Handle,
                        GraficNr,
                        GraficSubNr,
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
                        NrOfColumns,
                        NrOfRows,
                        GetPositionOnly,
                        Width,
                        Height,
                        ConfigID,
                        OutputFormat,
                        PageBlockStartX,
                        PageBlockStartY,
                        X,
                        Y}, this.GetDataPositionByCoordExt3OperationCompleted, userState);
        }
        
        /// <summary>
        /// Handles completion of an asynchronous call to GetDataPositionByCoordExt3.
        /// </summary>
        private void OnGetDataPositionByCoordExt3OperationCompleted(object arg) {
            // With no handler attached, the completion, including any error, is ignored.
            if ((this.GetDataPositionByCoordExt3Completed != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The raw Results array follows the same 21-slot layout the synchronous method
                // unpacks.
                this.GetDataPositionByCoordExt3Completed(this, new GetDataPositionByCoordExt3CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// The x and y selectors are strings, as in GetGraphicAndInfo, but there are no mark range
        /// inputs and no ControlCode. SingleImageWidth and SingleImageHeight take the place of
        /// Width and Height, and the graphic comes back as an XML string.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetGraphArray", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetGraphArray(int Handle, int GraphicNr, int GraphicSubNr, string PartNr_x, string GroupNr_x, string CharNr_x, string ValueNr_x, string NrOfValues_x, string PartNr_y, string GroupNr_y, string CharNr_y, string ValueNr_y, string NrOfValues_y, int NrOfColumns, int NrOfRows, int SingleImageWidth, int SingleImageHeight, int ConfigID, int PageBlockStart_X, int PageBlockStart_Y, int OutputFormat, out int NrOfBlocksInPage_X, out int NrOfBlocksInPage_Y, out string GraphicArrayXml) {
            // Sends 21 inputs in signature order. The three out parameters are not part of the
            // array.
            object[] results = this.Invoke("GetGraphArray", new object[] {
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
                        SingleImageWidth,
                        SingleImageHeight,
                        ConfigID,
                        PageBlockStart_X,
                        PageBlockStart_Y,
                        OutputFormat});
            // Slots 1 and 2 hold the block counts and slot 3 holds the XML, so the layout matches
            // the first three outs of GetGraphicAndInfo, minus its fourth string.
            NrOfBlocksInPage_X = ((int)(results[1]));
            NrOfBlocksInPage_Y = ((int)(results[2]));
            GraphicArrayXml = ((string)(results[3]));
            // Returns the Result element from slot 0 after the three outs are set.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Starts GetGraphArray with a null user state.
        /// </summary>
        public void GetGraphArrayAsync(int Handle, int GraphicNr, int GraphicSubNr, string PartNr_x, string GroupNr_x, string CharNr_x, string ValueNr_x, string NrOfValues_x, string PartNr_y, string GroupNr_y, string CharNr_y, string ValueNr_y, string NrOfValues_y, int NrOfColumns, int NrOfRows, int SingleImageWidth, int SingleImageHeight, int ConfigID, int PageBlockStart_X, int PageBlockStart_Y, int OutputFormat) {
            // Forwards all 21 inputs in order and adds null.
            this.GetGraphArrayAsync(Handle, GraphicNr, GraphicSubNr, PartNr_x, GroupNr_x, CharNr_x, ValueNr_x, NrOfValues_x, PartNr_y, GroupNr_y, CharNr_y, ValueNr_y, NrOfValues_y, NrOfColumns, NrOfRows, SingleImageWidth, SingleImageHeight, ConfigID, PageBlockStart_X, PageBlockStart_Y, OutputFormat, null);
        }
        
        /// <summary>
        /// Returns at once. The block counts and XML arrive later through GetGraphArrayCompleted.
        /// </summary>
        public void GetGraphArrayAsync(int Handle, int GraphicNr, int GraphicSubNr, string PartNr_x, string GroupNr_x, string CharNr_x, string ValueNr_x, string NrOfValues_x, string PartNr_y, string GroupNr_y, string CharNr_y, string ValueNr_y, string NrOfValues_y, int NrOfColumns, int NrOfRows, int SingleImageWidth, int SingleImageHeight, int ConfigID, int PageBlockStart_X, int PageBlockStart_Y, int OutputFormat, object userState) {
            // The delegate is created on the first asynchronous call only and reused by later
            // calls on the instance.
            if ((this.GetGraphArrayOperationCompleted == null)) {
                this.GetGraphArrayOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetGraphArrayOperationCompleted);
            }
            // Uses the same 21-entry order as the synchronous call, along with the shared callback
            // and this call's user state.
            this.InvokeAsync("GetGraphArray", new object[] {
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
                        SingleImageWidth,
                        SingleImageHeight,
                        ConfigID,
                        PageBlockStart_X,
                        PageBlockStart_Y,
                        OutputFormat}, this.GetGraphArrayOperationCompleted, userState);
        }
        
        /// <summary>
        /// Turns the completion of GetGraphArray into its typed event.
        /// </summary>
        private void OnGetGraphArrayOperationCompleted(object arg) {
            // Skips raising the event when nobody listens, so errors of the asynchronous call are
            // lost.
            if ((this.GetGraphArrayCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Passes through the raw results, with slot 0 as Result followed by the two counts
                // and the XML string.
                this.GetGraphArrayCompleted(this, new GetGraphArrayCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Takes only a handle and an output format and returns a single XML string, with no part
        /// or position selectors.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetAllInteractiveGraphics", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetAllInteractiveGraphics(int Handle, int OutputFormat, out string GraphicArrayXml) {
            // Sends two inputs, Handle followed by OutputFormat.
            object[] results = this.Invoke("GetAllInteractiveGraphics", new object[] {
                        Handle,
                        OutputFormat});
            // Slot 1 is the only out. A null there gives a null GraphicArrayXml.
            GraphicArrayXml = ((string)(results[1]));
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Starts GetAllInteractiveGraphics with a null user state.
        /// </summary>
        public void GetAllInteractiveGraphicsAsync(int Handle, int OutputFormat) {
            // Forwards both inputs and adds null.
            this.GetAllInteractiveGraphicsAsync(Handle, OutputFormat, null);
        }
        
        /// <summary>
        /// Returns immediately. The XML string arrives through GetAllInteractiveGraphicsCompleted.
        /// </summary>
        public void GetAllInteractiveGraphicsAsync(int Handle, int OutputFormat, object userState) {
            // The callback field is filled the first time and reused afterwards.
            if ((this.GetAllInteractiveGraphicsOperationCompleted == null)) {
                this.GetAllInteractiveGraphicsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetAllInteractiveGraphicsOperationCompleted);
            }
            // Sends the two inputs in signature order with the cached callback and userState.
            this.InvokeAsync("GetAllInteractiveGraphics", new object[] {
                        Handle,
                        OutputFormat}, this.GetAllInteractiveGraphicsOperationCompleted, userState);
        }
        
        /// <summary>
        /// Handles completion of an asynchronous GetAllInteractiveGraphics call.
        /// </summary>
        private void OnGetAllInteractiveGraphicsOperationCompleted(object arg) {
            // Without a subscriber, the completion is dropped.
            if ((this.GetAllInteractiveGraphicsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The results array holds Result in slot 0 and the XML string in slot 1.
                this.GetAllInteractiveGraphicsCompleted(this, new GetAllInteractiveGraphicsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Identifies data by Part_Nr, Char_Nr, Value_Nr and NrOfValues per axis with no group
        /// number, and adds a report name, page_nr and size inputs. Unlike the graphics calls, the
        /// x and y selectors here are ints, not strings.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetReportExt", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetReportExt(int Handle, string PrintReport, int Part_Nr_x, int Char_Nr_x, int Value_Nr_x, int NrOfValues_x, int Part_Nr_y, int Char_Nr_y, int Value_Nr_y, int NrOfValues_y, int page_nr, int Width, int Height, int Config_id, int OutputFormat, out string ReportStr) {
            // Sends 15 inputs in signature order; ReportStr is the only value that comes back.
            object[] results = this.Invoke("GetReportExt", new object[] {
                        Handle,
                        PrintReport,
                        Part_Nr_x,
                        Char_Nr_x,
                        Value_Nr_x,
                        NrOfValues_x,
                        Part_Nr_y,
                        Char_Nr_y,
                        Value_Nr_y,
                        NrOfValues_y,
                        page_nr,
                        Width,
                        Height,
                        Config_id,
                        OutputFormat});
            // Slot 1 holds the report string, which can be null.
            ReportStr = ((string)(results[1]));
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Starts GetReportExt with a null user state.
        /// </summary>
        public void GetReportExtAsync(int Handle, string PrintReport, int Part_Nr_x, int Char_Nr_x, int Value_Nr_x, int NrOfValues_x, int Part_Nr_y, int Char_Nr_y, int Value_Nr_y, int NrOfValues_y, int page_nr, int Width, int Height, int Config_id, int OutputFormat) {
            // Forwards all 15 inputs in order and adds null.
            this.GetReportExtAsync(Handle, PrintReport, Part_Nr_x, Char_Nr_x, Value_Nr_x, NrOfValues_x, Part_Nr_y, Char_Nr_y, Value_Nr_y, NrOfValues_y, page_nr, Width, Height, Config_id, OutputFormat, null);
        }
        
        /// <summary>
        /// Returns at once; the report string is delivered through GetReportExtCompleted.
        /// </summary>
        public void GetReportExtAsync(int Handle, string PrintReport, int Part_Nr_x, int Char_Nr_x, int Value_Nr_x, int NrOfValues_x, int Part_Nr_y, int Char_Nr_y, int Value_Nr_y, int NrOfValues_y, int page_nr, int Width, int Height, int Config_id, int OutputFormat, object userState) {
            // Creates the callback on the first use and keeps it for later calls.
            if ((this.GetReportExtOperationCompleted == null)) {
                this.GetReportExtOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetReportExtOperationCompleted);
            }
            // Sends the same 15 inputs as the synchronous form, with the cached callback and this
            // call's user state.
            this.InvokeAsync("GetReportExt", new object[] {
                        Handle,
                        PrintReport,
                        Part_Nr_x,
                        Char_Nr_x,
                        Value_Nr_x,
                        NrOfValues_x,
                        Part_Nr_y,
                        Char_Nr_y,
                        Value_Nr_y,
                        NrOfValues_y,
                        page_nr,
                        Width,
                        Height,
                        Config_id,
                        OutputFormat}, this.GetReportExtOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises the typed completion event for GetReportExt.
        /// </summary>
        private void OnGetReportExtOperationCompleted(object arg) {
            // If no handler is attached, the report result and any error are discarded.
            if ((this.GetReportExtCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Hands on the raw results, with slot 0 as Result and slot 1 as the report string.
                this.GetReportExtCompleted(this, new GetReportExtCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Takes the same Handle and PrintReport pair as GetReportExt and returns NrOfPages as an
        /// int.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetReportPages", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetReportPages(int Handle, string PrintReport, out int NrOfPages) {
            // Sends two inputs, the handle first and then the report name.
            object[] results = this.Invoke("GetReportPages", new object[] {
                        Handle,
                        PrintReport});
            // NrOfPages is unboxed from slot 1, so a null there throws instead of giving zero.
            NrOfPages = ((int)(results[1]));
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Starts GetReportPages with a null user state.
        /// </summary>
        public void GetReportPagesAsync(int Handle, string PrintReport) {
            // Forwards both inputs and adds null.
            this.GetReportPagesAsync(Handle, PrintReport, null);
        }
        
        /// <summary>
        /// Returns immediately; the page count comes through GetReportPagesCompleted.
        /// </summary>
        public void GetReportPagesAsync(int Handle, string PrintReport, object userState) {
            // The delegate is cached in its field on the first asynchronous call.
            if ((this.GetReportPagesOperationCompleted == null)) {
                this.GetReportPagesOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetReportPagesOperationCompleted);
            }
            // Sends the same two inputs with the shared callback and userState.
            this.InvokeAsync("GetReportPages", new object[] {
                        Handle,
                        PrintReport}, this.GetReportPagesOperationCompleted, userState);
        }
        
        /// <summary>
        /// Handles completion of an asynchronous GetReportPages call.
        /// </summary>
        private void OnGetReportPagesOperationCompleted(object arg) {
            // With no subscriber, the page count and any error are dropped.
            if ((this.GetReportPagesCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The results array holds Result in slot 0 and the page count in slot 1.
                this.GetReportPagesCompleted(this, new GetReportPagesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Selects one field by FieldNr for a part and characteristic pair and returns its value as
        /// a string, whatever the field's type.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetPartInfo", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetPartInfo(int Handle, int FieldNr, int Part_Nr, int Char_Nr, out string KFieldValue) {
            // Sends four inputs in signature order: Handle, FieldNr, Part_Nr and Char_Nr.
            object[] results = this.Invoke("GetPartInfo", new object[] {
                        Handle,
                        FieldNr,
                        Part_Nr,
                        Char_Nr});
            // The field value comes back in slot 1 as a string and may be null.
            KFieldValue = ((string)(results[1]));
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Starts GetPartInfo with a null user state.
        /// </summary>
        public void GetPartInfoAsync(int Handle, int FieldNr, int Part_Nr, int Char_Nr) {
            // Forwards the four inputs and adds null.
            this.GetPartInfoAsync(Handle, FieldNr, Part_Nr, Char_Nr, null);
        }
        
        /// <summary>
        /// Returns at once; the field value arrives through GetPartInfoCompleted.
        /// </summary>
        public void GetPartInfoAsync(int Handle, int FieldNr, int Part_Nr, int Char_Nr, object userState) {
            // The callback is created once per instance and then reused.
            if ((this.GetPartInfoOperationCompleted == null)) {
                this.GetPartInfoOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetPartInfoOperationCompleted);
            }
            // Sends the same four inputs with the cached callback and this call's user state.
            this.InvokeAsync("GetPartInfo", new object[] {
                        Handle,
                        FieldNr,
                        Part_Nr,
                        Char_Nr}, this.GetPartInfoOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises the typed completion event for GetPartInfo.
        /// </summary>
        private void OnGetPartInfoOperationCompleted(object arg) {
            // Completions without a subscriber are ignored, including errors.
            if ((this.GetPartInfoCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Slot 0 holds Result and slot 1 holds the field value string.
                this.GetPartInfoCompleted(this, new GetPartInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Has the same signature and slot layout as GetPartInfo. Only the SOAPAction and the
        /// operation name differ, so a wrong name in Invoke would silently call the other
        /// operation.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetCharInfo", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetCharInfo(int Handle, int FieldNr, int Part_Nr, int Char_Nr, out string KFieldValue) {
            // The operation name passed here must be GetCharInfo, with the same four inputs in
            // order.
            object[] results = this.Invoke("GetCharInfo", new object[] {
                        Handle,
                        FieldNr,
                        Part_Nr,
                        Char_Nr});
            // Slot 1 holds the string field value and may be null.
            KFieldValue = ((string)(results[1]));
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Starts GetCharInfo with a null user state.
        /// </summary>
        public void GetCharInfoAsync(int Handle, int FieldNr, int Part_Nr, int Char_Nr) {
            // Forwards the four inputs and adds null.
            this.GetCharInfoAsync(Handle, FieldNr, Part_Nr, Char_Nr, null);
        }
        
        /// <summary>
        /// Returns immediately; the result is delivered through GetCharInfoCompleted.
        /// </summary>
        public void GetCharInfoAsync(int Handle, int FieldNr, int Part_Nr, int Char_Nr, object userState) {
            // The delegate is created on the first call and kept for later calls on the instance.
            if ((this.GetCharInfoOperationCompleted == null)) {
                this.GetCharInfoOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetCharInfoOperationCompleted);
            }
            // Sends the four inputs with the shared callback and userState.
            this.InvokeAsync("GetCharInfo", new object[] {
                        Handle,
                        FieldNr,
                        Part_Nr,
                        Char_Nr}, this.GetCharInfoOperationCompleted, userState);
        }
        
        /// <summary>
        /// Handles completion of an asynchronous GetCharInfo call.
        /// </summary>
        private void OnGetCharInfoOperationCompleted(object arg) {
            // Without a listener, the outcome and any error are dropped.
            if ((this.GetCharInfoCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The raw results keep the synchronous layout, with Result in slot 0 and the value
                // string in slot 1.
                this.GetCharInfoCompleted(this, new GetCharInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Adds Value_Nr and a byte bTransformation to the part and characteristic selectors, and
        /// returns the value as a string. This operation has only the blocking form.
        /// </summary>
        [System.Web.Services.Protocols.SoapRpcMethodAttribute("urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service#GetValueInfo", RequestNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service", ResponseNamespace="urn:Weldetro_Web_ServiceIntf-IWeldetro_Web_Service")]
        [return: System.Xml.Serialization.SoapElementAttribute("Result")]
        public int GetValueInfo(int Handle, int KField, int Part_Nr, int Char_Nr, int Value_Nr, byte bTransformation, out string Value) {
            // Sends six inputs in signature order. bTransformation travels as a byte, so the
            // declared type decides how it is encoded.
            object[] results = this.Invoke("GetValueInfo", new object[] {
                        Handle,
                        KField,
                        Part_Nr,
                        Char_Nr,
                        Value_Nr,
                        bTransformation});
            // Slot 1 holds the value string. A null there reaches the caller as a null Value.
            Value = ((string)(results[1]));
            // Returns the Result element from slot 0, read after Value has been set.
            return ((int)(results[0]));
        }
    }
}
