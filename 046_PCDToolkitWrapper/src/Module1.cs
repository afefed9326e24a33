/*
 * Bridges native code and managed toolkit objects: it declares native entry points, provides small
 * helpers that allocate, free or unwrap native memory, and runs module start-up and shutdown.
 * Native structs carry managed objects as GCHandle values in their first eight bytes, and the Get…
 * and Free… helpers turn those back into objects or release them. Toolkit commands, part program
 * managers and the CAD manager are looked up through the ToolkitFactory singleton. Start-up goes
 * through ConstructLanguageSupport and then InitializeLanguageSupport, which count the load in
 * initializedCount and keep a load error message; OnDomainUnload or HandleUnloadFailure undo that
 * count and finalize the module when it reaches zero. A shared lock object exists while
 * nestingCount stays above zero: EnterNestedScope creates it and ExitNestedScope clears it.
 */
using System;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Runtime.ConstrainedExecution;
using System.Runtime.InteropServices;
using System.Security;
using System.Threading;

internal partial class Module1 {
    /// <summary>
    /// OnDomainUnload sets this to 1 when it is the first caller to pass its Interlocked.Exchange,
    /// so the exit sequence runs at most once until ResetExitGuard puts it back to 0.
    /// FixedAddressValueType keeps each of these statics at one address for the life of the domain,
    /// so native code may keep a pointer to it.
    /// </summary>
    [FixedAddressValueType]
    internal static int exitGuardFlag;
    /// <summary>
    /// One of four progress markers. Shown code only writes these markers, through ResetProgressA
    /// to ResetProgressD, each of which sets one back to NotStarted.
    /// </summary>
    [FixedAddressValueType]
    internal static CrtImplementationDetails.Progress progressStateA;
    [FixedAddressValueType]
    internal static CrtImplementationDetails.Progress progressStateB;
    /// <summary>
    /// OnDomainUnload does nothing while this is 0. DisableExitHandler sets it to 0, and the shown
    /// code never sets it to a non-zero value.
    /// </summary>
    [FixedAddressValueType]
    internal static int exitHandlerEnabled;
    /// <summary>
    /// Shown code only clears this flag, through ResetPendingFlag.
    /// </summary>
    [FixedAddressValueType]
    internal static bool pendingFlag;
    [FixedAddressValueType]
    internal static CrtImplementationDetails.Progress progressStateC;
    [FixedAddressValueType]
    internal static CrtImplementationDetails.Progress progressStateD;
    /// <summary>
    /// End of the used part of the per-domain exit list. _initatexit_app_domain sets it equal to
    /// the begin pointer, which marks the list empty. Both pointers are stored in EncodePointer
    /// form, so they must go through DecodePointer before being dereferenced.
    /// </summary>
    [FixedAddressValueType]
    internal static unsafe delegate*<void>* __onexitend_app_domain;
    /// <summary>
    /// Raw GCHandle value for the shared object used by the nesting and monitor helpers; null means
    /// no handle is stored. GetManagedValue wraps it back into a GCHandle, and SetManagedValue
    /// nulls it before storing a new value.
    /// </summary>
    [FixedAddressValueType]
    internal static unsafe void* managedContextHandle;
    /// <summary>
    /// Number of EnterNestedScope calls not yet matched by ExitNestedScope; the shared object is
    /// cleared when this returns to 0. It is updated with plain reads and writes, not through
    /// Interlocked.
    /// </summary>
    [FixedAddressValueType]
    internal static int nestingCount;
    /// <summary>
    /// Capacity of the per-domain exit list in entries. 32 entries of eight-byte function pointers
    /// fill exactly the 256 bytes that _initatexit_app_domain allocates.
    /// </summary>
    [FixedAddressValueType]
    internal static ulong __exit_list_size_app_domain;
    /// <summary>
    /// Encoded start of the per-domain exit list. The block behind it comes from
    /// Marshal.AllocHGlobal.
    /// </summary>
    [FixedAddressValueType]
    internal static unsafe delegate*<void>* __onexitbegin_app_domain;
    /// <summary>
    /// Reverses EncodePointer from KERNEL32. The encoded exit-list pointers only become usable
    /// addresses after this call in the same process, because the encoding is specific to the
    /// process.
    /// </summary>
    [DllImport("KERNEL32.dll", EntryPoint="DecodePointer")]
    [SuppressUnmanagedCodeSecurity]
    [SecurityCritical]
    [ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
    public static extern unsafe void* DecodePointer(
                void* _Ptr);

    /// <summary>
    /// _initatexit_m and _initatexit_app_domain use this to store the start of their exit lists in
    /// encoded form. The ReliabilityContract marks it as callable inside constrained execution
    /// regions without corrupting state.
    /// </summary>
    [DllImport("KERNEL32.dll", EntryPoint="EncodePointer")]
    [SecurityCritical]
    [ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void* EncodePointer(
                void* _Ptr);

    /// <summary>
    /// Single-argument release used by DisconnectConnection, DeleteDoublePtr, DeleteIntPtr and
    /// FreeDoubleArray for blocks they reach through a stored pointer. MethodImplOptions.Unmanaged
    /// with PreserveSig marks the body as unmanaged code, so no platform-invoke library is named
    /// for it.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void OperatorDelete(
                void* p0);

    /// <summary>
    /// Takes the byte count as a 64-bit unsigned value. SetLastError=true on these imports lets
    /// managed callers read the native error code with Marshal.GetLastWin32Error right after the
    /// call.
    /// </summary>
    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void* AllocateMemory(
                ulong p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe CPlex* CreatePlex(
                CPlex** p0,
                ulong p1,
                ulong p2);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void FreePlexChain(
                CPlex* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe ATL.BufferSlot* CloneBuffer(
                ATL.BufferSlot* p0,
                ATL.IAtlStringMgr* p1);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe ATL.IAtlStringMgr* AfxGetStringManager();

    /// <summary>
    /// MatchesString calls this when either of its pointers is null.
    /// </summary>
    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern void AfxThrowInvalidArgException();

    /// <summary>
    /// The AssignString and ConstructString overloads differ only in the source type: wide char*,
    /// narrow sbyte*, another CStringW, or a string manager. C# overload resolution picks the entry
    /// from the pointer type of the argument.
    /// </summary>
    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe ATL.CStringW* AssignString(
                ATL.CStringW* p0,
                char* p1);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe ATL.CStringW* ConstructString(
                ATL.CStringW* p0,
                char* p1);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void ReleaseBuffer(
                ATL.BufferSlot* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void DestroyString(
                ATL.CStringW* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe char* GetBufferData(
                ATL.BufferSlot* p0);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void OperatorDelete(
                void* p0,
                ulong p1);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void @delete(
                void* p0,
                ulong p1);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void __std_exception_copy(
                __std_exception_data* p0,
                __std_exception_data* p1);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void __std_exception_destroy(
                __std_exception_data* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe ATL.CStringW* ConstructString(
                ATL.CStringW* p0,
                ATL.CStringW* p1);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void* __RTDynamicCast(
                void* p0,
                int p1,
                void* p2,
                void* p3,
                int p4);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void __CxxUnregisterExceptionObject(
                void* p0,
                int p1);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern int __CxxQueryExceptionSize();

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int __CxxDetectRethrow(
                void* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int __CxxRegisterExceptionObject(
                void* p0,
                void* p1);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int __CxxExceptionFilter(
                void* p0,
                void* p1,
                int p2,
                void* p3);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int InitCriticalSection(
                _RTL_CRITICAL_SECTION* p0,
                uint p1,
                uint p2);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void TermComModule(
                ATL.CAtlComModule* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe ATL.CStringW* ConstructString(
                ATL.CStringW* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void free(
                void* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern void AfxThrowMemoryException();

    /// <summary>
    /// C runtime secure time formatter. It writes the current time as wide text into p0, whose
    /// capacity p1 is counted in characters, and returns zero on success or an error code
    /// otherwise.
    /// </summary>
    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int _wstrtime_s(
                char* p0,
                ulong p1);

    /// <summary>
    /// Date counterpart of _wstrtime_s, with the same buffer and size contract.
    /// </summary>
    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int _wstrdate_s(
                char* p0,
                ulong p1);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.ICommand* CreateFeatureCommand(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1,
                CBitVector* p2,
                CPoint3* p3,
                CPoint3* p4);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.IBasicFeatureSlotAdapter* GetSlotAdapter(
                DataModel.IDataModel* p0);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.IDimensionAdapter* GetDimensionAdapter(
                DataModel.IDataModel* p0);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.IContactParameters* GetContactParameters(
                DataModel.IDataModel* p0,
                DataModel.ICommand* p1);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void FreeBuffer(
                ATL.BufferSlot* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe ATL.CStringW* AssignString(
                ATL.CStringW* p0,
                ATL.CStringW* p1);

    /// <summary>
    /// MarshalAs U1 maps the native one-byte bool. Without it, the marshaller would assume a
    /// four-byte BOOL and read bytes that are not part of the result.
    /// </summary>
    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    [return: MarshalAs(UnmanagedType.U1)]
    internal static extern unsafe bool IsBufferShared(
                ATL.BufferSlot* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe ATL.IAtlStringMgr* GetStringManager(
                ATL.CStringW* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe ATL.CStringW* ConstructString(
                ATL.CStringW* p0,
                ATL.IAtlStringMgr* p1);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void ConcatBuffers(
                ATL.BufferSlot* p0,
                char* p1,
                int p2,
                char* p3,
                int p4);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe AFX_MODULE_STATE* AfxGetModuleState();

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void _CxxThrowException(
                void* p0,
                _s__ThrowInfo* p1);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int GetBufferLength(
                ATL.BufferSlot* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int GetStringLength(
                char* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern void _invalid_parameter_noinfo_noreturn();

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void* @new(
                ulong p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int CompareStringNoCase(
                ATL.CStringW* p0,
                char* p1);

    /// <summary>
    /// U2 returns a two-byte UTF-16 unit, which matches how wide characters are stored in the
    /// buffer.
    /// </summary>
    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    [return: MarshalAs(UnmanagedType.U2)]
    internal static extern unsafe char GetCharAt(
                ATL.BufferSlot* p0,
                int p1);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int CompareString(
                ATL.CStringW* p0,
                char* p1);

    /// <summary>
    /// C runtime single-precision ceiling: the smallest integral value not less than the argument.
    /// For example, 2.1 gives 3 and -2.1 gives -2.
    /// </summary>
    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern float ceilf(
                float p0);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern uint HashSize(
                ulong p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe uint ParseUnsigned(
                char* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe ulong __std_type_info_hash(
                __std_type_info_data* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void @delete(
                void* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void WriteArchiveString(
                CArchive* p0,
                ATL.CStringW* p1,
                long p2);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe ulong ReadArchiveCount(
                CArchive* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void WriteArchiveCount(
                CArchive* p0,
                ulong p1);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.ICommand* CreateCommandA(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.ICommand* CreateCommandB(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1);

    /// <summary>
    /// C runtime letter test. The argument must be representable as unsigned char or be EOF; the
    /// result is non-zero for letters in the current locale and zero otherwise.
    /// </summary>
    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern int isalpha(
                int p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void WriteArchiveData(
                CArchive* p0,
                void* p1,
                uint p2);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void FlushArchive(
                CArchive* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe uint ReadArchiveData(
                CArchive* p0,
                void* p1,
                uint p2);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.ICommand* CreateCommandC(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void SerializeCommand(
                DataModel.IDataModel* p0,
                DataModel.ICommand* p1,
                CArchive* p2);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void AfxThrowArchiveException(
                int p0,
                char* p1);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void WriteArchiveUInt(
                CArchive* p0,
                uint p1);

    /// <summary>
    /// Win32 message box taking an owner window, wide text, a wide caption and style flags. It
    /// blocks until the user dismisses it and returns the identifier of the chosen button.
    /// </summary>
    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int MessageBoxW(
                HWND__* p0,
                char* p1,
                char* p2,
                uint p3);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe ATL.CStringW* AssignString(
                ATL.CStringW* p0,
                sbyte* p1);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe ATL.CStringW* ConstructString(
                ATL.CStringW* p0,
                sbyte* p1);

    /// <summary>
    /// Copies p2 bytes and stays correct when source and destination overlap. CopyMemorySafe calls
    /// it only after all its argument checks have passed.
    /// </summary>
    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void* memmove(
                void* p0,
                void* p1,
                ulong p2);

    /// <summary>
    /// CopyMemorySafe calls this after it sets errno and before it returns the matching error code.
    /// </summary>
    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern void _invalid_parameter_noinfo();

    /// <summary>
    /// Returns the address of the calling thread's errno, so writing through the result sets that
    /// thread's value only.
    /// </summary>
    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int* _errno();

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void FreeAnsiString(
                sbyte* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void ClearGenArray(
                CPCDGenArray* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void* GetGenArrayItem(
                CPCDGenArray* p0,
                int p1);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.ICommand* CreateVectorCommand(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1,
                CBitVector* p2,
                CPoint3* p3,
                CPoint3* p4,
                double p5,
                [MarshalAs(UnmanagedType.U1)] bool p6,
                [MarshalAs(UnmanagedType.U1)] bool p7,
                [MarshalAs(UnmanagedType.U1)] bool p8);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.IBestFit* CreateBestFitA(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1,
                DataModel.ICommand* p2,
                int p3);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int GetGenArraySize(
                CPCDGenArray* p0);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.IBestFit* CreateBestFitB(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1,
                DataModel.ICommand* p2,
                int p3,
                BestFit.UseBallCenter p4,
                BestFit.UseRecomp p5,
                int p6,
                int p7,
                double* p8,
                double p9,
                int p10);

    /// <summary>
    /// Queues a message and returns at once, with non-zero on success. SendMessageW below differs:
    /// it waits for the target window to process the message and returns the handler's result.
    /// </summary>
    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int PostMessageW(
                HWND__* p0,
                uint p1,
                ulong p2,
                long p3);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.IBestFit* CreateBestFitC(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1,
                DataModel.ICommand* p2,
                int p3,
                double* p4,
                double* p5,
                double p6,
                double p7);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.IBestFit* CreateBestFitD(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1,
                DataModel.ICommand* p2,
                int p3,
                int p4,
                int p5,
                double* p6,
                double* p7,
                double p8);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.IBestFit* CreateBestFitE(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1,
                DataModel.ICommand* p2,
                int p3,
                BestFit.UseBallCenter p4,
                BestFit.UseRecomp p5,
                double* p6);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.IBestFit* CreateBestFitF(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1,
                DataModel.ICommand* p2,
                int p3,
                double* p4,
                int p5);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.IBestFit* CreateBestFitG(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1,
                DataModel.ICommand* p2,
                int p3,
                BestFit.UseRecomp p4,
                double* p5,
                BestFit.FitType p6);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.IBestFit* CreateBestFitH(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1,
                DataModel.ICommand* p2,
                int p3,
                BestFit.UseRecomp p4,
                double* p5,
                double* p6,
                double* p7);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.IBestFit* CreateBestFitI(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1,
                DataModel.ICommand* p2,
                int p3,
                BestFit.UseRecomp p4,
                BestFit.SlotType p5,
                double* p6,
                double* p7,
                double* p8,
                double p9,
                double p10,
                [MarshalAs(UnmanagedType.U1)] bool p11);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.IBestFit* CreateBestFitJ(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1,
                DataModel.ICommand* p2,
                int p3,
                BestFit.UseBallCenter p4,
                BestFit.UseRecomp p5,
                int p6);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe double GetKernelValue(
                Kernel* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe Kernel* CreateKernel(
                NLPCallbackDataCommon* p0,
                Kernel* p1,
                NLPCallbackDataCommon* p2);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int ShowProcessDialog(
                ProcessDlgClr* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe CProcessDlg* GetProcessDialog(
                ProcessDlgClr* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe ProcessDlgClr* ConstructProcessDialog(
                ProcessDlgClr* p0,
                CWnd* p1,
                ATL.CStringW* p2);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    [return: MarshalAs(UnmanagedType.U1)]
    internal static extern unsafe bool FitDataEquals(
                FitData* p0,
                FitData* p1);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    [return: MarshalAs(UnmanagedType.U1)]
    internal static extern unsafe bool FitDataContains(
                FitData* p0,
                CadPoint* p1,
                CadVector* p2,
                double p3);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void SetFitTolerance(
                FitData* p0,
                double p1);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void SetFitPoint(
                FitData* p0,
                CadPoint* p1);

    /// <summary>
    /// Win32 conversion from UTF-16 to a code page. Passing 0 as the output size p5 makes it return
    /// the byte count needed instead of writing anything; passing -1 as p3 processes the input up
    /// to and including its terminating null.
    /// </summary>
    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int WideCharToMultiByte(
                uint p0,
                uint p1,
                char* p2,
                int p3,
                sbyte* p4,
                int p5,
                sbyte* p6,
                int* p7);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.ICommand* CreateBitVectorCommandA(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1,
                CBitVector* p2);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.ICommand* CreateBitVectorCommandB(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1,
                CBitVector* p2);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.ICommand* CreateBitVectorCommandC(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1,
                CBitVector* p2);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.ICommand* CreateBitVectorCommandD(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1,
                CBitVector* p2);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.ICommand* CreateBitVectorCommandE(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1,
                CBitVector* p2);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.ICommand* CreateBitVectorCommandF(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1,
                CBitVector* p2);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern void BeginNativeSection();

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern void EndNativeSection();

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe char* GetBufferString(
                ATL.BufferSlot* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void DestroyStringArray(
                CStringArray* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe CStringArray* ConstructStringArray(
                CStringArray* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe sbyte* strstr(
                sbyte* p0,
                sbyte* p1);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.ICommand* CreateDataStoreCommand(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1,
                PcdToolkit.IDataStore* p2);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe CWinThread* AfxGetThread();

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int fftradix(
                double* p0,
                double* p1,
                ulong p2,
                ulong p3,
                ulong p4,
                int p5,
                long p6,
                long p7);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void DestroyStringList(
                CStringList* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe CStringList* ConstructStringList(
                CStringList* p0,
                long p1);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int LoadResourceString(
                ATL.CStringW* p0,
                uint p1);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe ATL.CStringW* FormatText(
                ATL.CStringW* p0,
                [MarshalAs(UnmanagedType.U1)] bool p1,
                [MarshalAs(UnmanagedType.U1)] bool p2);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe ATL.CStringW* FormatText(
                ATL.CStringW* p0,
                [MarshalAs(UnmanagedType.U1)] bool p1);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    [return: MarshalAs(UnmanagedType.U1)]
    internal static extern unsafe bool IsIdentityTransform(
                CCadTransform* p0,
                double p1);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void SetTransform(
                CCadTransform* p0,
                CadVector* p1,
                CadVector* p2,
                CadPoint* p3);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe Pointcloud3DRSDK* ConstructPointCloud(
                Pointcloud3DRSDK* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int DSFit(
                e_approx p0,
                e_ftype* p1,
                CDSFitOptions p2,
                int p3,
                int p4,
                double** p5,
                double** p6,
                CDSFitVals* p7,
                double* p8,
                int* p9,
                double** p10,
                int* p11);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int DSFitFlatness(
                e_ftype p0,
                int p1,
                int p2,
                double** p3,
                CDSFitVals* p4,
                double* p5,
                double** p6,
                double* p7,
                double* p8,
                int* p9,
                int* p10,
                double** p11,
                double** p12,
                int p13);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void dcopy(
                int p0,
                double* p1,
                double* p2);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe double* pdVector(
                int p0,
                [MarshalAs(UnmanagedType.U1)] bool p1);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe double** pdMatrix(
                int p0,
                int p1,
                [MarshalAs(UnmanagedType.U1)] bool p2);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void transform_filter_points_back(
                int p0,
                int p1,
                double** p2,
                double* p3,
                double** p4,
                double p5);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe double transform_filter_points(
                int p0,
                int p1,
                double** p2,
                double* p3,
                double** p4,
                double* p5);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int Gauss_filter(
                int p0,
                int* p1,
                double p2,
                double* p3,
                double** p4,
                int* p5,
                double** p6,
                int p7);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int DoCylindricalFilter(
                int* p0,
                int* p1,
                double p2,
                double* p3,
                double** p4);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int DoKernelFilter(
                int* p0,
                int* p1,
                double p2,
                double* p3,
                double** p4,
                int p5,
                int p6);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int DoSplineFilter(
                int p0,
                double** p1,
                double* p2);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int DoISOLinearFilter(
                int* p0,
                int* p1,
                double p2,
                double* p3,
                double** p4);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int DoISOPolarFilter(
                int* p0,
                int* p1,
                double p2,
                double* p3,
                double** p4);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int Genbspts_pcd(
                Cq_axi_stk* p0,
                Cq_con3d_stk* p1,
                int p2,
                sbyte p3,
                sbyte p4,
                sbyte p5,
                sbyte p6,
                double p7);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.ICommand* CreateTipCommand(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1,
                CBitVector* p2,
                DeviceManager.ITipData* p3);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.ICommand* CreateBitVectorCommandG(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1,
                CBitVector* p2);

    /// <summary>
    /// Synchronous counterpart of PostMessageW. It does not return until the window procedure has
    /// handled the message.
    /// </summary>
    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe long SendMessageW(
                HWND__* p0,
                uint p1,
                ulong p2,
                long p3);

    /// <summary>
    /// Case-insensitive comparison of at most p2 wide characters. It returns a negative, zero or
    /// positive value in the same way as wcscmp.
    /// </summary>
    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int _wcsnicmp(
                char* p0,
                char* p1,
                ulong p2);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe char* GetBufferChars(
                ATL.BufferSlot* p0);

    /// <summary>
    /// Frees a local heap block. It returns null on success, or the same handle on failure.
    /// </summary>
    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void* LocalFree(
                void* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe ATL.CStringW* AppendString(
                ATL.CStringW* p0,
                char* p1);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe ATL.CStringW* AppendString(
                ATL.CStringW* p0,
                ATL.BufferSlot* p1);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void SetStringAt(
                CStringArray* p0,
                long p1,
                ATL.CStringW* p2);

    /// <summary>
    /// A null name returns the handle of the file used to create the calling process. The module
    /// must already be loaded, because this call does not load it.
    /// </summary>
    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe HINSTANCE__* GetModuleHandleA(
                sbyte* p0);

    /// <summary>
    /// A non-zero p1 enables input to the window and zero disables it. The return value is non-zero
    /// when the window was disabled before the call.
    /// </summary>
    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int EnableWindow(
                HWND__* p0,
                int p1);

    /// <summary>
    /// Returns quotient and remainder together, with the quotient truncated toward zero. For
    /// example, -7 and 2 give -3 and -1.
    /// </summary>
    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern _ldiv_t ldiv(
                int p0,
                int p1);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.ICommand* CreateOptionCommandA(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1,
                [MarshalAs(UnmanagedType.U1)] bool p2);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.ICommand* CreateOptionCommandB(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1,
                [MarshalAs(UnmanagedType.U1)] bool p2);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.ICommand* CreateOptionCommandC(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1,
                [MarshalAs(UnmanagedType.U1)] bool p2);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.ICommand* CreateOptionCommandD(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1,
                [MarshalAs(UnmanagedType.U1)] bool p2);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.ICommand* CreateOptionCommandE(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1,
                [MarshalAs(UnmanagedType.U1)] bool p2);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.ICommand* CreateOptionCommandF(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1,
                CBitVector* p2,
                [MarshalAs(UnmanagedType.U1)] bool p3);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.ICommand* CreateOptionCommandG(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1,
                [MarshalAs(UnmanagedType.U1)] bool p2);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.ICommand* CreateOptionCommandH(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1,
                [MarshalAs(UnmanagedType.U1)] bool p2);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.ICommand* CreateOptionCommandI(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1,
                [MarshalAs(UnmanagedType.U1)] bool p2);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.ICommand* CreateOptionCommandJ(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1,
                [MarshalAs(UnmanagedType.U1)] bool p2);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe COleControlContainer* GetControlContainer(
                CWnd* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int GetFileStatus(
                char* p0,
                CFileStatus* p1,
                ATL.CAtlTransactionManager* p2);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe DataModel.IAFExtendedFeature* CreateExtendedFeature(
                DataModel.IDataModel* p0,
                Garrolor.PCDMIS.IMeasurementRoutine* p1,
                DataModel.IAutoFeature* p2,
                PCDMISGuid p3,
                uint p4,
                ATL.CStringW* p5,
                ATL.CStringW* p6);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe uint SetIconFlags(
                HICON__* p0,
                uint p1);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void DetachControlSite(
                COleControlSite* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void SetControlSiteProperty(
                COleControlSite* p0,
                _GUID* p1,
                uint p2);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void ReleaseControlSite(
                COleControlSite* p0);

    /// <summary>
    /// Moves all four edges of the rectangle by p1 horizontally and by p2 vertically, so its size
    /// is unchanged.
    /// </summary>
    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int OffsetRect(
                tagRECT* p0,
                int p1,
                int p2);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int GetControlSiteState(
                COleControlSite* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe uint QueryControlSite(
                COleControlSite* p0,
                _GUID* p1,
                IUnknown* p2);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void ConvertToHimetric(
                CDC* p0,
                tagSIZE* p1);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void DestroyClientDC(
                CClientDC* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe CClientDC* ConstructClientDC(
                CClientDC* p0,
                CWnd* p1);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void DestroyControlSite(
                COleControlSite* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe COleControlSite* ConstructControlSite(
                COleControlSite* p0,
                COleControlContainer* p1);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int CreateSiteControl(
                COleControlSite* p0,
                _GUID* p1);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int CreateOleControl(
                CWnd* p0,
                _GUID* p1,
                char* p2,
                uint p3,
                tagRECT* p4,
                CWnd* p5,
                uint p6,
                CFile* p7,
                int p8,
                char* p9);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern int AfxOleInit();

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe _AFX_THREAD_STATE* AfxGetThreadState();

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void DestroyWindowObject(
                CWnd* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe CWnd* ConstructWindowObject(
                CWnd* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern int AfxIsModuleDll();

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int InternalDllMain(
                HINSTANCE__* p0,
                uint p1,
                void* p2);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe HINSTANCE__* AfxGetInstanceHandleHelper();

    /// <summary>
    /// InitializePostRawDllMain calls this with reason 1 and ShutdownPostRawDllMain calls it with
    /// reason 0. Both pass a null module handle and a null reserved pointer.
    /// </summary>
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int RawDllMain(
                HINSTANCE__* p0,
                uint p1,
                void* p2);

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void* _getFiberPtrId();

    /// <summary>
    /// C runtime cleanup that runs exit-time handlers and flushes streams without ending the
    /// process. ExitCallbackCleanup calls it only while nativeExitPending is set.
    /// </summary>
    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern void _cexit();

    /// <summary>
    /// Suspends the calling thread for at least p0 milliseconds.
    /// </summary>
    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern void Sleep(
                uint p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern void abort();

    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern void __security_init_cookie();

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int __FrameUnwindFilter(
                _EXCEPTION_POINTERS* p0);

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void** __current_exception_context();

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern void terminate();

    [DllImport("", EntryPoint="", CallingConvention=CallingConvention.Cdecl, SetLastError=true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void** __current_exception();

    internal static unsafe void DestroyBladeScanCommand(PcdToolkit.IBladeScanToolkitCommand* a) {
    }

    /// <summary>
    /// Placement-style delete with an empty body. The storage at A_0 is not released here; it stays
    /// with whoever supplied it.
    /// </summary>
    internal static unsafe void @delete(void* A_0, void* A_1, PlacementNewA.__clr_placement_new_t A_2) {
    }

    internal static unsafe void DestroyMoveSetCommand(PcdToolkit.IMoveSetToolkitCommand* a) {
    }

    /// <summary>
    /// Registers OnProcessExit with _atexit_m so that it is among the managed exit handlers.
    /// </summary>
    internal static unsafe void RegisterExitCallback() {
        _atexit_m(&OnProcessExit);
    }

    internal static unsafe void DestroyCalibrationHelper(MetrologyClient.ICalibrationManagerHelper* a) {
    }

    internal static unsafe void @delete(void* A_0, void* A_1, PlacementNewB.__clr_placement_new_t A_2) {
    }

    /// <summary>
    /// The as operator yields null both for a null u and for a value that is not a string, so null
    /// input returns false.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsString(object u) {
        return u as string != null;
    }

    internal static unsafe void DestroyDataStore(PcdToolkit.IDataStore* a) {
    }

    /// <summary>
    /// Hands the struct pointer straight to ReleaseNativeString. The Destroy… wrappers below that
    /// call a Release… routine follow the same one-line pattern.
    /// </summary>
    internal static unsafe void DestroyNativeString(NativeLayouts.NativeString* a) {
        ReleaseNativeString(a);
    }

    internal static unsafe void DestroyEventList(NativeLayouts.NativeEventBlock* a) {
        ReleaseEventList(a);
    }

    /// <summary>
    /// Range destroyers for plain element types such as double, int, byte and ulong have empty
    /// bodies, because these elements have no destructor to run.
    /// </summary>
    internal static unsafe void DestroyDoubleRange(double* _First, double* _Last, NativeLayouts.NativeDoubleAllocator* _Al) {
    }

    internal static unsafe void DestroyIntRange(int* _First, int* _Last, NativeLayouts.NativeIntAllocator* _Al) {
    }

    /// <summary>
    /// Accepts four closed ranges: 241–253, 270–286, 602–639 and 2100–2118. For example, 253 and
    /// 270 return true, while 254, 269, 0 and any negative value return false.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsRecognizedCommandType(int commandType) {
        return commandType is >= 602 and <= 639 or >= 241 and <= 253 or >= 270 and <= 286 or >= 2100 and <= 2118;
    }

    internal static unsafe void DestroyExtendedCommand(PcdToolkit.IExtendedToolkitCommand* a) {
    }

    /// <summary>
    /// Reads IsReady directly from the toolkit command found for i_Cmd, with no null check. A
    /// command that has no toolkit object therefore throws NullReferenceException, so call
    /// HasToolkitCommand first when that can happen.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool IsCommandReady(ExtendedToolkitCommand* a, DataModel.ICommand* i_Cmd) {
        return GetIToolkitCommand(i_Cmd).IsReady;
    }

    /// <summary>
    /// True exactly when GetIToolkitCommand finds a toolkit object for the native command.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool HasToolkitCommand(ExtendedToolkitCommand* a, DataModel.ICommand* i_Cmd) {
        return GetIToolkitCommand(i_Cmd) != null;
    }

    /// <summary>
    /// True only when all four conditions hold: the routine has a part program manager, that
    /// manager has an ExecutionManager, the command has a toolkit object, and that object
    /// implements the optional IExecute interface. Both lookups run before the test. Because
    /// &amp;&amp; stops at the first false, a missing manager is never asked for its
    /// ExecutionManager.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool CanExecuteToolkitCommand(ExtendedToolkitCommand* a, Garrolor.PCDMIS.IMeasurementRoutine* mr, DataModel.ICommand* i_Cmd) {
        CytaVik.Toolkit.PartProgram.IPartProgramManager partProgramManager = GetIPartProgramManager(mr);
        CytaVik.Toolkit.Command.IToolkitCommand toolkitCommand = GetIToolkitCommand(i_Cmd);
        return partProgramManager != null && partProgramManager.ExecutionManager != null && toolkitCommand != null && toolkitCommand as CytaVik.Toolkit.Command.Optional.IExecute != null;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool HasInternalCommands(ExtendedToolkitCommand* a, DataModel.ICommand* i_Cmd) {
        // The explicit cast throws InvalidCastException if the toolkit object does not implement
        // IDataDictionary. A null object passes through the cast unchanged and reaches
        // DictionaryHelper as null.
        return CytaVik.Toolkit.Command.CommandData.DictionaryHelper.HasInternalCommands((CytaVik.Toolkit.Command.CommandData.IDataDictionary)GetIToolkitCommand(i_Cmd));
    }

    /// <summary>
    /// Reads the first eight bytes of the struct as a GCHandle value and returns its target cast to
    /// XmlTextReader. A zero slot makes GCHandle.FromIntPtr throw, and a target of another type
    /// makes the cast throw.
    /// </summary>
    [SecuritySafeCritical]
    internal static unsafe System.Xml.XmlTextReader GetXmlReader(FlagSet* a) {
        return (System.Xml.XmlTextReader)System.Runtime.InteropServices.GCHandle.FromIntPtr(new System.IntPtr(*(long*)a)).Target;
    }

    /// <summary>
    /// Same slot scheme as GetXmlReader, returning the target as an XmlTextWriter.
    /// </summary>
    [SecuritySafeCritical]
    internal static unsafe System.Xml.XmlTextWriter GetXmlWriter(FrameMarker* a) {
        return (System.Xml.XmlTextWriter)System.Runtime.InteropServices.GCHandle.FromIntPtr(new System.IntPtr(*(long*)a)).Target;
    }

    internal static unsafe void DestroyCursorSet(NativeLayouts.NativeCursorBlock* a) {
        ReleaseCursorSet(a);
    }

    internal static unsafe void DestroyFunctionVector(NativeLayouts.NativeFunctionBlock* a) {
        ReleaseFunctionVector(a);
    }

    internal static unsafe void DestroyMap(NativeLayouts.NativeMap* a) {
    }

    internal static unsafe void DestroyMapNode(NativeLayouts.NativeMapNode._Bxty* a) {
    }

    /// <summary>
    /// Returns false both for null and for objects that are not a Point3.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsPoint3(object u) {
        return u as CytaVik.Toolkit.MathTools.Point3 != null;
    }

    internal static unsafe void DestroyByteRange(byte* _First, byte* _Last, NativeLayouts.NativeByteAllocator* _Al) {
    }

    /// <summary>
    /// Returns long.MaxValue, 2^63 − 1, as the element limit for any stream passed in.
    /// </summary>
    internal static unsafe ulong MaxElementCount(NativeLayouts.NativeWideStream* a) {
        return 9223372036854775807ul;
    }

    /// <summary>
    /// Treats the first eight bytes of the guard as a pointer and frees it through
    /// DeallocateDoubles only when it is non-zero. A guard that holds zero frees nothing.
    /// </summary>
    internal static unsafe void ClearDoubleVector(NativeLayouts.NativeDoubleVector._Clear_guard* a) {
        ulong _Ptr1 = (ulong)(*(long*)a);
        if (_Ptr1 != 0) {
            DeallocateDoubles(_Ptr1);
        }
    }

    /// <summary>
    /// 2305843009213693951 is the largest count whose byte size still fits in 64 bits at eight
    /// bytes per element: times 8 it gives 18446744073709551608, and one more element would wrap.
    /// Larger counts go to ThrowLengthError before the multiplication.
    /// </summary>
    internal static unsafe NativeLayouts.NativeIntPair* AllocatePointerArray(NativeLayouts.NativePairAllocator* a, ulong _Count) {
        if (_Count > 2305843009213693951ul) {
            ThrowLengthError();
        }
        ulong _Bytes = _Count * 8;
        // Blocks of 4096 bytes or more go through AllocateAligned, smaller ones through @new. For
        // example, 512 elements make 4096 bytes and take the aligned path, 511 make 4088 bytes and
        // use @new, and a count of 0 returns null without allocating.
        if (_Bytes >= 4096) {
            return (NativeLayouts.NativeIntPair*)AllocateAligned(_Bytes);
        }
        else {
            if (_Bytes != 0) {
                return (NativeLayouts.NativeIntPair*)@new(_Bytes);
            }
            else {
                return null;
            }
        }
    }

    /// <summary>
    /// Raises AfxThrowInvalidArgException when either pointer is null. Otherwise it compares
    /// pElement1 with the string that pElement2 points to, and turns a CompareString result of zero
    /// into 1 and any other result into 0.
    /// </summary>
    internal static unsafe int MatchesString(ATL.CStringW* pElement1, char** pElement2) {
        if (pElement1 == null || pElement2 == null) {
            AfxThrowInvalidArgException();
        }
        char* _StringData = *pElement2;
        return CompareString(pElement1, _StringData) == 0 ? 1 : 0;
    }

    internal static unsafe void DestroyListNodeAllocator(NativeLayouts.NativeListNodeAllocator* a) {
    }

    /// <summary>
    /// Same scheme at 64 bytes per element. 288230376151711743 × 64 = 18446744073709551552 is the
    /// largest product below 2^64, and the 4096-byte aligned path starts at 64 elements.
    /// </summary>
    internal static unsafe NativeLayouts.NativeBitVectorSlot* AllocateBitVectors(NativeLayouts.NativeBitVectorAllocator* a, ulong _Count) {
        if (_Count > 288230376151711743ul) {
            ThrowLengthError();
        }
        ulong _Bytes = _Count * 64;
        if (_Bytes >= 4096) {
            return (NativeLayouts.NativeBitVectorSlot*)AllocateAligned(_Bytes);
        }
        else {
            if (_Bytes != 0) {
                return (NativeLayouts.NativeBitVectorSlot*)@new(_Bytes);
            }
            else {
                return null;
            }
        }
    }

    internal static unsafe void DumpObject(CObject* a, CDumpContext* dc) {
    }

    internal static unsafe void DestroyObject(CObject* a) {
    }

    internal static unsafe void FreeMemory(void* p) {
        @delete(p);
    }

    internal static unsafe void SerializeObject(CObject* a, CArchive* ar) {
    }

    internal static unsafe void DestroyObjectEntry(CObject* a) {
    }

    internal static unsafe void @delete(void* A_0, void* A_1, PlacementNewC.__clr_placement_new_t A_2) {
    }

    /// <summary>
    /// Registers StaticCleanup with _atexit_m. StaticCleanup has an empty body, so the registered
    /// handler does no work at exit.
    /// </summary>
    internal static unsafe void RegisterStaticCleanup() {
        _atexit_m(&StaticCleanup);
    }

    internal static void StaticCleanup() {
    }

    internal static unsafe void DestroyToolkitFactory(PcdToolkit.ImplementationPcdToolkitFactory* a) {
    }

    /// <summary>
    /// Returns the same pointer it receives and makes no copy, so the caller shares storage with
    /// the source.
    /// </summary>
    internal static unsafe CVectorPointData* CopyVectorPointData(CVectorPointData* a) {
        return a;
    }

    /// <summary>
    /// Ignores all its arguments and asks the CAD manager stored in the toolkit factory under
    /// cadManagerId. It returns that manager's CollisionCallback result when the factory, manager
    /// and callback all exist, and true otherwise. The cast throws InvalidCastException if the
    /// stored object is of another type.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool CADFilterCallback(ulong __unnamed000, CadPoint* __unnamed001, CadVector* __unnamed002, CadPoint* __unnamed003, CadVector* __unnamed004, int __unnamed005, void* __unnamed006) {
        CytaVik.Toolkit.IToolkitFactory toolkitFactory = CytaVik.Toolkit.ToolkitFactory.GetInstance();
        if (toolkitFactory != null) {
            PCDMISCADManager obj = (PCDMISCADManager)toolkitFactory.GetObject(cadManagerId, null);
            if (obj != null && obj.CollisionCallback != null)
                return obj.CollisionCallback();
        }
        return true;
    }

    /// <summary>
    /// Passes only hCadObj to the manager's FilterCallback and ignores the points, the vector and
    /// the user data. With no factory or no manager it returns false, the opposite default to
    /// CADFilterCallback.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool CADObjectDropFilter(ulong hCadObj, CadPoint* __unnamed001, CadPoint* __unnamed002, CadVector* __unnamed003, int __unnamed004, void* __unnamed005) {
        CytaVik.Toolkit.IToolkitFactory toolkitFactory = CytaVik.Toolkit.ToolkitFactory.GetInstance();
        if (toolkitFactory != null) {
            PCDMISCADManager obj = (PCDMISCADManager)toolkitFactory.GetObject(cadManagerId, null);
            if (obj != null)
                return obj.FilterCallback(hCadObj);
        }
        return false;
    }

    /// <summary>
    /// Same lookup and false default as CADObjectDropFilter, but with the seven-argument signature
    /// that carries two point and vector pairs.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool CADObjectFilter(ulong hCadObj, CadPoint* __unnamed001, CadVector* __unnamed002, CadPoint* __unnamed003, CadVector* __unnamed004, int __unnamed005, void* __unnamed006) {
        CytaVik.Toolkit.IToolkitFactory toolkitFactory = CytaVik.Toolkit.ToolkitFactory.GetInstance();
        if (toolkitFactory != null) {
            PCDMISCADManager obj = (PCDMISCADManager)toolkitFactory.GetObject(cadManagerId, null);
            if (obj != null)
                return obj.FilterCallback(hCadObj);
        }
        return false;
    }

    internal static unsafe void DestroyHeaderBlock(NativeLayouts.NativeHeaderBlock* a) {
        ReleaseHeaderBlock(a);
    }

    internal static unsafe void DestroyBufferBlock(NativeLayouts.NativeBufferBlock* a) {
        ReleaseBufferBlock(a);
    }

    internal static unsafe void DestroyGyroBlock(NativeLayouts.NativeGyroBlock* a) {
        ReleaseGyroBlock(a);
    }

    internal static unsafe void DestroyGearBlock(NativeLayouts.NativeGearBlock* a) {
        ReleaseGearBlock(a);
    }

    /// <summary>
    /// Reads the address held in the first eight bytes of the connection and passes it to
    /// OperatorDelete, whatever its value.
    /// </summary>
    internal static unsafe void DisconnectConnection(msclr.interop.details.NativeConnection* a) {
        OperatorDelete((void*)*(long*)a);
    }

    internal static unsafe void DestroyCursorUnit(NativeLayouts.NativeCursorUnit* a) {
        ReleaseCursorUnit(a);
    }

    /// <summary>
    /// Returns its argument unchanged; no vector is copied.
    /// </summary>
    internal static unsafe CadVector* CopyCadVector(CadVector* a) {
        return a;
    }

    /// <summary>
    /// Same eight-byte limit and 4096-byte split as AllocatePointerArray; for example, 600 values
    /// are 4800 bytes and take the aligned path.
    /// </summary>
    internal static unsafe ulong* AllocateUInt64Array(NativeLayouts.NativeUInt64Allocator* a, ulong _Count) {
        if (_Count > 2305843009213693951ul) {
            ThrowLengthError();
        }
        ulong _Bytes = _Count * 8;
        if (_Bytes >= 4096) {
            return (ulong*)AllocateAligned(_Bytes);
        }
        else {
            if (_Bytes != 0) {
                return (ulong*)@new(_Bytes);
            }
            else {
                return null;
            }
        }
    }

    internal static unsafe void DestroyUInt64Range(ulong* _First, ulong* _Last, NativeLayouts.NativeUInt64Allocator* _Al) {
    }

    /// <summary>
    /// Computes c and s so that c·a + s·b = √(a² + b²) and c·b − s·a = 0, which means the rotation
    /// turns (a, b) into (hypotenuse, 0). Both inputs are first divided by r = |a| + |b|, so the
    /// scaled squares stay at most 1 and cannot overflow for large inputs.
    /// </summary>
    internal static unsafe void GivensRotation(double a, double b, double* c, double* s) {
        double r = Math.Abs(a) + Math.Abs(b);
        // When both inputs are zero, returns the identity rotation c = 1, s = 0 instead of
        // dividing by zero.
        if (r == 0) {
            *c = 1;
            *s = 0;
            return;
        }

        // Worked example with a = 3, b = 4: r = 7, the scaled values are 3/7 and 4/7, sqrt is 5/7,
        // and prime is 5, giving c = 0.6 and s = 0.8. The signs follow a and b, so a = −3, b = 4
        // gives c = −0.6 and s = 0.8.
        double norm_a = a / r;
        double norm_b = b / r;
        double sqrt = Math.Sqrt((norm_b)*(norm_b) + (norm_a)*(norm_a));
        double prime = sqrt * r;
        *c = a / prime;
        *s = b / prime;
    }

    /// <summary>
    /// Reinterprets the count block as a shared pointer and releases it through ReleaseSharedPtr,
    /// the same routine DestroySharedPtr uses.
    /// </summary>
    internal static unsafe void DestroySharedCount(NativeLayouts.NativeSharedCount* a) {
        ReleaseSharedPtr((NativeLayouts.NativeSharedPtr*)a);
    }

    /// <summary>
    /// Reads the owned address from the first eight bytes and deletes it only when it is non-zero.
    /// DeleteIntPtr applies the same check to its own owner type.
    /// </summary>
    internal static unsafe void DeleteDoublePtr(NativeLayouts.NativeWord* a) {
        ulong _Ptr = (ulong)(*(long*)a);
        if (_Ptr != 0) {
            OperatorDelete((void*)_Ptr);
        }
    }

    internal static unsafe void DeleteIntPtr(NativeLayouts.NativeIntUniquePtr* a) {
        ulong _Ptr = (ulong)(*(long*)a);
        if (_Ptr != 0) {
            OperatorDelete((void*)_Ptr);
        }
    }

    internal static unsafe void DestroySharedPtr(NativeLayouts.NativeSharedPtr* a) {
        ReleaseSharedPtr(a);
    }

    /// <summary>
    /// Adjusts the start and end angles, in degrees, in place. isCW 1 moves startAngle up by whole
    /// turns, isCW 0 moves endAngle up by whole turns, and any other value only handles the case
    /// where the two angles coincide. Afterwards both angles shift down together while both are at
    /// least 360, and up together while either is negative.
    /// </summary>
    internal static unsafe void NormalizeAngleRange(ArcData* a, double* startAngle, double* endAngle, int isCW) {
        double _Tmp1 = (*endAngle - *startAngle);
        if (isCW == 1) {
            // A start and end within 1e-6 of each other are treated as a full circle, so the start
            // is pushed one full turn past the end.
            if (Math.Abs(_Tmp1) < 1e-006) {
                *startAngle = *startAngle + 360.0;
            }
            else if (*startAngle <= *endAngle && *startAngle - *endAngle < 0.1) {
                // Reached when start ≤ end, which also makes start − end < 0.1 true. Whole turns
                // are added to start until it exceeds end by at least 0.1. For start 10 and end
                // 100, one pass gives start 370, and 370 − 100 = 270 ends the loop.
                double _Tmp0 = *startAngle;
                while (true) {
                    *startAngle = _Tmp0 + 360.0;
                    _Tmp0 = _Tmp0 + 360.0;
                    if (_Tmp0 - *endAngle >= 0.1) {
                        break;
                    }
                }
            }
        }
        else if (isCW == 0) {
            // Mirror case for isCW 0: a coincident pair pushes the end one full turn ahead
            // instead.
            if (Math.Abs(_Tmp1) < 1e-006) {
                *endAngle = *endAngle + 360.0;
            }
            else if (*startAngle >= *endAngle && _Tmp1 < 0.1) {
                // Reached when start ≥ end. Whole turns are added to end until end − start ≥ 0.1;
                // for start 100 and end 10, one pass gives end 370.
                double _Tmp2 = *endAngle;
                while (true) {
                    *endAngle = _Tmp2 + 360.0;
                    _Tmp2 = _Tmp2 + 360.0;
                    if (_Tmp2 - *startAngle >= 0.1) {
                        break;
                    }
                }
            }
        }
        else if (Math.Abs(_Tmp1) < 1e-006) {
            *endAngle = *endAngle + 360.0;
        }
        // Shifts both angles down together, so their difference is kept, and stops as soon as
        // either falls below 360. Start 370 and end 460 become 10 and 100. Start 370 and end 800
        // become 10 and 440, because start drops below 360 first.
        if (*startAngle >= 360 && *endAngle >= 360) {
            while (true) {
                *startAngle = *startAngle - 360;
                *endAngle = *endAngle - 360;
                if (*startAngle < 360) {
                    break;
                }
                if (*endAngle < 360) {
                    break;
                }
            }
        }
        // Then shifts both angles up together while either is negative. For example, start −30 and
        // end 60 become 330 and 420, so the end may stay above 360.
        while (*startAngle < 0 || *endAngle < 0) {
            *startAngle = *startAngle + 360;
            *endAngle = *endAngle + 360;
        }
    }

    internal static unsafe double* AllocateDoubleArray(NativeLayouts.NativeDoubleAllocator* a, ulong _Count) {
        if (_Count > 2305843009213693951ul) {
            ThrowLengthError();
        }
        ulong _Bytes = _Count * 8;
        if (_Bytes >= 4096) {
            return (double*)AllocateAligned(_Bytes);
        }
        else {
            if (_Bytes != 0) {
                return (double*)@new(_Bytes);
            }
            else {
                return null;
            }
        }
    }

    /// <summary>
    /// Four bytes per int. 4611686018427387903 × 4 = 18446744073709551612 is the largest product
    /// that fits in 64 bits, and 1024 ints reach the 4096-byte aligned path.
    /// </summary>
    internal static unsafe int* AllocateIntArray(NativeLayouts.NativeIntAllocator* a, ulong _Count) {
        if (_Count > 4611686018427387903ul) {
            ThrowLengthError();
        }
        ulong _Bytes = _Count * 4;
        if (_Bytes >= 4096) {
            return (int*)AllocateAligned(_Bytes);
        }
        else {
            if (_Bytes != 0) {
                return (int*)@new(_Bytes);
            }
            else {
                return null;
            }
        }
    }

    internal static unsafe void @delete(void* A_0, void* A_1, PlacementNewD.__clr_placement_new_t A_2) {
    }

    /// <summary>
    /// Checks run in a fixed order. A zero source size returns 0 before any pointer check, so null
    /// pointers with nothing to copy succeed. Next, a null destination or null source sets errno to
    /// 22, calls _invalid_parameter_noinfo and returns 22. Then a destination smaller than the
    /// source does the same with 34. For a 16-byte destination and a 20-byte source the result is
    /// 34 and nothing is copied.
    /// </summary>
    internal static unsafe int CopyMemorySafe(void* _Destination, ulong _DestinationSize, void* _Source, ulong _SourceSize) {
        if (_SourceSize == 0) {
            return 0;
        }
        if (_Destination == null) {
            *_errno() = 22;
            _invalid_parameter_noinfo();
            return 22;
        }
        if (_Source == null) {
            *_errno() = 22;
            _invalid_parameter_noinfo();
            return 22;
        }
        if (_DestinationSize < _SourceSize) {
            *_errno() = 34;
            _invalid_parameter_noinfo();
            return 34;
        }
        memmove(_Destination, _Source, _SourceSize);
        return 0;
    }

    internal static unsafe void @delete(void* A_0, void* A_1, PlacementNewE.__clr_placement_new_t A_2) {
    }

    /// <summary>
    /// Returns the polar angle of (xx, yy) in radians, computed as Atan of the slope plus a
    /// quadrant correction. With isAngle0To360 true the result lies in [0, 2π); with false it lies
    /// in (−π, π].
    /// </summary>
    internal static double ComputeAngle(double xx, double yy, [MarshalAs(UnmanagedType.U1)] bool isAngle0To360) {
        double _Tmp0;
        // On the y axis the slope is undefined, so the angle is set directly: π/2 above the
        // origin, −π/2 below it, and 0 at the origin itself.
        if (xx == 0) {
            _Tmp0 = Math.PI / 2.0;
            if (yy == 0) {
                _Tmp0 = 0.0;
            }
            if (yy < 0) {
                _Tmp0 = -_Tmp0;
            }
        }
        else {
            // For xx < 0, Atan gives the angle of the opposite ray, so π is added. The negative x
            // axis itself is set to exactly π.
            _Tmp0 = Math.Atan(yy / xx);
            if (xx <= 0.0) {
                if (yy == 0) {
                    _Tmp0 = 0.0;
                    if (xx < 0.0) {
                        _Tmp0 = Math.PI;
                    }
                }
                else {
                    _Tmp0 = _Tmp0 + Math.PI;
                }
            }
        }
        // Worked example (−1, −1): Atan(1) = π/4, plus π gives 5π/4. With false this becomes 5π/4
        // − 2π = −3π/4; with true it stays 5π/4. For (1, −1), Atan gives −π/4, which true turns
        // into 7π/4.
        if (!(isAngle0To360)) {
            if (_Tmp0 > (Math.PI)) {
                _Tmp0 = _Tmp0 - (2.0 * Math.PI);
            }
        }
        else if (_Tmp0 < 0.0) {
            _Tmp0 = _Tmp0 + (2.0 * Math.PI);
        }
        return _Tmp0;
    }

    internal static unsafe void DestroyExtractionParameters(IExtractionParameters* a) {
    }

    /// <summary>
    /// Releases through the I/O block routine by reinterpreting the iterator pointer as a
    /// NativeIoBlock. This relies on the two types sharing the same layout.
    /// </summary>
    internal static unsafe void DestroyReverseIterator(NativeLayouts.NativeReverseIterator* a) {
        ReleaseIoBlock((NativeLayouts.NativeIoBlock*)a);
    }

    internal static unsafe void DestroyInputPort(NativeLayouts.NativeInputPort* a) {
        ReleaseInputPort(a);
    }

    internal static unsafe void DestroyIoBlock(NativeLayouts.NativeIoBlock* a) {
        ReleaseIoBlock(a);
    }

    internal static unsafe void DestroyIntPair(NativeLayouts.NativeIntPairBlock* a) {
        ReleaseIntPair(a);
    }

    /// <summary>
    /// Same GCHandle slot scheme as GetXmlReader, here returning reshaper input parameters. It is
    /// valid only until FreeInputParameters has run on the same cursor.
    /// </summary>
    [SecuritySafeCritical]
    internal static unsafe CytaVik.Toolkit.MathTools.Reshaper.InputParameters GetInputParameters(JournalCursor* a) {
        return (CytaVik.Toolkit.MathTools.Reshaper.InputParameters)(System.Runtime.InteropServices.GCHandle.FromIntPtr(*(System.IntPtr*)((byte*)a))).Target;
    }

    /// <summary>
    /// Frees the GCHandle stored in the first eight bytes, then zeroes the slot so the target can
    /// be collected. A later GetInputParameters on the same cursor then fails in FromIntPtr instead
    /// of reading a freed handle.
    /// </summary>
    [System.Diagnostics.DebuggerStepThrough]
    [SecurityCritical]
    internal static unsafe void FreeInputParameters(JournalCursor* a) {
        System.Runtime.InteropServices.GCHandle.FromIntPtr(*(System.IntPtr*)((byte*)a)).Free();
        *(long*)((byte*)a) = 0;
    }

    internal static unsafe void DestroyPointRange(CPoint3* _First, CPoint3* _Last, NativeLayouts.NativePointAllocator* _Al) {
    }

    internal static unsafe void DestroyMapEntryRange(NativeLayouts.NativeMapEntry* _First, NativeLayouts.NativeMapEntry* _Last, NativeLayouts.NativeMapEntryAllocator* _Al) {
    }

    /// <summary>
    /// Owner wrappers hold one pointer in their first eight bytes and release it with the matching
    /// routine only when it is non-zero. DeletePairOwner and DeleteIoOwner below have the same
    /// shape.
    /// </summary>
    internal static unsafe void DeleteStringOwner(NativeLayouts.NativeStringOwner* a) {
        ulong _Ptr = (ulong)(*(long*)a);
        if (_Ptr != 0) {
            ReleaseNativeString((NativeLayouts.NativeString*)_Ptr);
        }
    }

    internal static unsafe void DeletePairOwner(NativeLayouts.NativePairOwner* a) {
        ulong _Ptr = (ulong)(*(long*)a);
        if (_Ptr != 0) {
            ReleaseIntPair((NativeLayouts.NativeIntPairBlock*)_Ptr);
        }
    }

    internal static unsafe void DeleteIoOwner(NativeLayouts.NativeIoOwner* a) {
        ulong _Ptr = (ulong)(*(long*)a);
        if (_Ptr != 0) {
            ReleaseIoBlock((NativeLayouts.NativeIoBlock*)_Ptr);
        }
    }

    internal static unsafe CPoint3* AllocatePointArray(NativeLayouts.NativePointAllocator* a, ulong _Count) {
        if (_Count > 768614336404564650ul) {
            ThrowLengthError();
        }
        ulong _Bytes = _Count * 24;
        if (_Bytes >= 4096) {
            return (CPoint3*)AllocateAligned(_Bytes);
        }
        else {
            if (_Bytes != 0) {
                return (CPoint3*)@new(_Bytes);
            }
            else {
                return null;
            }
        }
    }

    internal static unsafe NativeLayouts.NativeMapEntry* AllocateMapEntries(NativeLayouts.NativeMapEntryAllocator* a, ulong _Count) {
        if (_Count > 329406144173384850ul) {
            ThrowLengthError();
        }
        ulong _Bytes = _Count * 56;
        if (_Bytes >= 4096) {
            return (NativeLayouts.NativeMapEntry*)AllocateAligned(_Bytes);
        }
        else {
            if (_Bytes != 0) {
                return (NativeLayouts.NativeMapEntry*)@new(_Bytes);
            }
            else {
                return null;
            }
        }
    }

    internal static unsafe void DestroyForwardTag(NativeLayouts.NativeForwardTag* a) {
    }

    internal static unsafe void DestroyBidirectionalTag(NativeLayouts.NativeBidirectionalTag* a) {
    }

    /// <summary>
    /// Returns null for every type query, so this block never reports a deleter.
    /// </summary>
    internal static unsafe void* GetDeleter(NativeLayouts._Ref_count_base* a, type_info* A_0) {
        return null;
    }

    internal static unsafe void DestroyRefCount(NativeLayouts._Ref_count_base* a) {
    }

    internal static unsafe void DestroyWideBuffer(NativeLayouts.NativeStringBuffer* a) {
    }

    internal static unsafe void DestroyNarrowBuffer(NativeLayouts.NativeNarrowString._Bxty* a) {
    }

    /// <summary>
    /// One less than the wide-stream limit, that is long.MaxValue − 1.
    /// </summary>
    internal static unsafe ulong MaxNarrowElementCount(NativeLayouts.NativeNarrowStream* a) {
        return 9223372036854775806ul;
    }

    /// <summary>
    /// Two bytes per UTF-16 char. 9223372036854775807 × 2 = 18446744073709551614 fits in 64 bits,
    /// and 2048 chars reach the 4096-byte aligned path.
    /// </summary>
    internal static unsafe char* AllocateCharArray(NativeLayouts.NativeCharAllocator* a, ulong _Count) {
        if (_Count > 9223372036854775807ul) {
            ThrowLengthError();
        }
        ulong _Bytes = _Count * 2;
        if (_Bytes >= 4096) {
            return (char*)AllocateAligned(_Bytes);
        }
        else {
            if (_Bytes != 0) {
                return (char*)@new(_Bytes);
            }
            else {
                return null;
            }
        }
    }

    internal static unsafe void @delete(void* A_0, void* A_1, PlacementNewF.__clr_placement_new_t A_2) {
    }

    internal static unsafe void DestroyKinematics(PCDMISToolkitKinematics* a) {
    }

    internal static unsafe void DestroyKinematicsInterface(MetrologyClient.IPCDMISToolkitKinematics* a) {
    }

    /// <summary>
    /// Returns false for every input and writes nothing to o_Point, so callers must treat o_Point
    /// as unset.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool AxesToPoint(PCDMISToolkitKinematics* a, DeviceManager.IMachineAxesList* i_AxesList, CPoint3* o_Point) {
        return false;
    }

    /// <summary>
    /// Likewise returns false for every input and leaves o_AxesList untouched.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool PointToAxes(PCDMISToolkitKinematics* a, CPoint3* i_Point, DeviceManager.IMachineAxesList* o_AxesList) {
        return false;
    }

    /// <summary>
    /// Deletes the array that the caller's pointer refers to, then writes zero into that pointer,
    /// so the caller's variable no longer holds the freed address.
    /// </summary>
    internal static unsafe void FreeDoubleArray(double** i_pDouble) {
        double* _Ptr = *i_pDouble;
        OperatorDelete((void*)(_Ptr));
        if (_Ptr != null) {
            *(long*)i_pDouble = 33059;
        }
        *(long*)i_pDouble = 0;
    }

    /// <summary>
    /// Maps codes 1 to 5 onto the five named work planes. Any other value, such as 0, 6 or a
    /// negative number, maps to Current.
    /// </summary>
    internal static CytaVik.Toolkit.MathTools.Transform.WorkPlanes ToWorkPlane(int workplane) {
        switch (workplane) {
        case 1:
            return CytaVik.Toolkit.MathTools.Transform.WorkPlanes.XyPlane;
        case 2:
            return CytaVik.Toolkit.MathTools.Transform.WorkPlanes.XzPlane;
        case 3:
            return CytaVik.Toolkit.MathTools.Transform.WorkPlanes.ZxPlane;
        case 4:
            return CytaVik.Toolkit.MathTools.Transform.WorkPlanes.YzPlane;
        case 5:
            return CytaVik.Toolkit.MathTools.Transform.WorkPlanes.ZyPlane;
        default:
            return CytaVik.Toolkit.MathTools.Transform.WorkPlanes.Current;
        }
    }

    /// <summary>
    /// Only the key and the three flags vary. The coordinate fields are fixed to Measured and
    /// TemporaryCoordinates, and the last three constructor flags are always false.
    /// </summary>
    internal static CytaVik.Toolkit.Command.CommandData.IToolkitMetaData CreateToolkitMetaData(string key, [MarshalAs(UnmanagedType.U1)] bool readOnly, [MarshalAs(UnmanagedType.U1)] bool serialized, [MarshalAs(UnmanagedType.U1)] bool saveGuidOnly) {
        return new CytaVik.Toolkit.Command.CommandData.ToolkitMetaData(key, readOnly, serialized, saveGuidOnly, CytaVik.Toolkit.Command.CommandData.COORDS.Measured, CytaVik.Toolkit.Command.CommandData.COORDTYPE.TemporaryCoordinates, false, false, false);
    }

    internal static CytaVik.Toolkit.IToolkitFactory GetIToolkitFactory() {
        return CytaVik.Toolkit.ToolkitFactory.GetInstance();
    }

    /// <summary>
    /// Hands the object to the factory singleton and returns the storage id it assigns.
    /// RemoveObject takes such an id and a manager to drop the entry again.
    /// </summary>
    internal static int StoreObject(object i_Object, CytaVik.Toolkit.PartProgram.IPartProgramManager ppMgr) {
        return CytaVik.Toolkit.ToolkitFactory.GetInstance().StoreObject(i_Object, ppMgr);
    }

    internal static void RemoveObject(int i_StorageID, CytaVik.Toolkit.PartProgram.IPartProgramManager ppMgr) {
        CytaVik.Toolkit.ToolkitFactory.GetInstance().RemoveObject(i_StorageID, ppMgr);
    }

    /// <summary>
    /// Returns null both when nothing is stored under the id and when the stored object is not an
    /// IToolkitCommand.
    /// </summary>
    internal static CytaVik.Toolkit.Command.IToolkitCommand GetIToolkitCommand(int i_StorageID, CytaVik.Toolkit.PartProgram.IPartProgramManager ppMgr) {
        CytaVik.Toolkit.Command.IToolkitCommand result = null;
        object obj = CytaVik.Toolkit.ToolkitFactory.GetInstance().GetObject(i_StorageID, ppMgr);
        if (obj as CytaVik.Toolkit.Command.IToolkitCommand != null)
            result = obj as CytaVik.Toolkit.Command.IToolkitCommand;

        return result;
    }

    /// <summary>
    /// Looks the id up with null as the manager argument and returns null unless the stored object
    /// is an IPartProgramManager.
    /// </summary>
    internal static CytaVik.Toolkit.PartProgram.IPartProgramManager GetIPartProgramManager(int i_IPartProgramManagerID) {
        CytaVik.Toolkit.PartProgram.IPartProgramManager result = null;
        object obj = CytaVik.Toolkit.ToolkitFactory.GetInstance().GetObject(i_IPartProgramManagerID, null);
        if (obj as CytaVik.Toolkit.PartProgram.IPartProgramManager != null)
            result = obj as CytaVik.Toolkit.PartProgram.IPartProgramManager;

        return result;
    }

    /// <summary>
    /// Returns −1 unless the key is non-empty and the command's manager is a PCDMISCommandManager;
    /// in that case it returns DataKeys.AddOrGet(i_Key). i_Key.Length is read first, so a null key
    /// throws NullReferenceException before any lookup.
    /// </summary>
    internal static unsafe int GetDTYPE(DataModel.ICommand* i_Cmd, string i_Key) {
        CytaVik.Toolkit.Command.IToolkitCommand iToolkitCommand = GetIToolkitCommand(i_Cmd);
        int result = -1;
        if (i_Key.Length > 0 && iToolkitCommand != null && iToolkitCommand.CommandManager != null && iToolkitCommand.CommandManager as PCDMISCommandManager != null) {
            PCDMISCommandManager commandManager = (PCDMISCommandManager)iToolkitCommand.CommandManager;
            result = commandManager.DataKeys.AddOrGet(i_Key);
        }

        return result;
    }

    /// <summary>
    /// Returns the empty string when the command or a matching manager is missing. Otherwise it
    /// returns the key that DataKeys maps to i_DTYPE, the reverse direction of GetDTYPE.
    /// </summary>
    internal static unsafe string GetKEY(DataModel.ICommand* i_Cmd, int i_DTYPE) {
        CytaVik.Toolkit.Command.IToolkitCommand iToolkitCommand = GetIToolkitCommand(i_Cmd);
        string result = "";
        if (iToolkitCommand != null && iToolkitCommand.CommandManager != null && iToolkitCommand.CommandManager as PCDMISCommandManager != null) {
            PCDMISCommandManager commandManager = (PCDMISCommandManager)iToolkitCommand.CommandManager;
            result = commandManager.DataKeys.GetDataKey(i_DTYPE);
        }

        return result;
    }

    /// <summary>
    /// Delegates to CopyNativeStream with the target first and returns whatever pointer that call
    /// gives back.
    /// </summary>
    internal static unsafe NativeLayouts.NativeWideStream* AssignFrom(NativeLayouts.NativeWideStream* a, NativeLayouts.NativeWideStream* _Right) {
        return CopyNativeStream(a, _Right);
    }

    /// <summary>
    /// Casts to the base control site type and destroys it through DestroyControlSite.
    /// </summary>
    internal static unsafe void DestroyWinFormsControlSite(CWinFormsControlSite* a) {
        DestroyControlSite((COleControlSite*)(a));
    }

    /// <summary>
    /// Registers OnWrapperExit with _atexit_m.
    /// </summary>
    internal static unsafe void RegisterWrapperCleanup() {
        _atexit_m(&OnWrapperExit);
    }

    internal static unsafe void DestroyToolkitWrapper(PcdToolkit.IToolkitWrapper* a) {
    }

    /// <summary>
    /// Returns false for every command and every setting type.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool HandleModalSetting(ToolkitWrapper* a, DataModel.ICommand* pCmd, ATL.CStringW* i_ModalSettingType) {
        return false;
    }

    internal static unsafe void OnAlignmentChanged(ToolkitWrapper* a, DataModel.ICommand* pAlignment) {
    }

    internal static unsafe void SetMode(ToolkitWrapper* a, int i_Mode) {
    }

    /// <summary>
    /// Passes UIContext through and sets the final flag to false. RefreshInternalCommands makes the
    /// same call with UIContext false and the final flag true, so the two differ only in those two
    /// arguments.
    /// </summary>
    internal static unsafe void UpdateInternalCommands(ToolkitWrapper* a, DataModel.ICommand* ParentCommand, InternalCommandBuffer* InternalCommands, [MarshalAs(UnmanagedType.U1)] bool UIContext) {
        ProcessInternalCommands(a, ParentCommand, InternalCommands, UIContext, false);
    }

    internal static unsafe void RefreshInternalCommands(ToolkitWrapper* a, DataModel.ICommand* ParentCommand, InternalCommandBuffer* InternalCommands) {
        ProcessInternalCommands(a, ParentCommand, InternalCommands, false, true);
    }

    internal static unsafe void DoDataExchange(CWnd* a, CDataExchange* pDX) {
    }

    /// <summary>
    /// Runs RawDllMain with reason 1 and returns the same pointer. ShutdownPostRawDllMain issues
    /// reason 0, so the two calls bracket the object's lifetime.
    /// </summary>
    internal static unsafe PostRawDllMain* InitializePostRawDllMain(PostRawDllMain* a) {
        RawDllMain(null, 1, null);
        return (PostRawDllMain*)a;
    }

    internal static unsafe void ShutdownPostRawDllMain() {
        RawDllMain(null, 0, null);
    }

    /// <summary>
    /// Always throws, carrying both the first failure and the one raised while cleaning up after
    /// it. HandleUnloadFailure uses this so the original cause is not lost.
    /// </summary>
    internal static void ThrowNestedLoadError(System.Exception innerException, System.Exception nestedException) {
        throw new CrtImplementationDetails.ModuleLoadExceptionHandlerException("A nested exception occurred after the primary exception that caused the C++ module to fail to load.\n", innerException, nestedException);
    }

    /// <summary>
    /// Always throws a ModuleLoadException with the given message and no inner exception; the
    /// overload below also attaches an inner exception.
    /// </summary>
    internal static void ThrowLoadError(string errorMessage) {
        throw new CrtImplementationDetails.ModuleLoadException(errorMessage);
    }

    internal static void ThrowLoadError(string errorMessage, System.Exception innerException) {
        throw new CrtImplementationDetails.ModuleLoadException(errorMessage, innerException);
    }

    /// <summary>
    /// Adds the handler to the module uninitializer's list. OnUnloadRegistrationFailed registers
    /// OnDomainUnload through this method.
    /// </summary>
    internal static void RegisterUninitializer(System.EventHandler handler) {
        CrtImplementationDetails.ModuleUninitializer._ModuleUninitializer.AddHandler(handler);
    }

    /// <summary>
    /// Returns false when __scrt_native_dllmain_reason is 0 or 1, and true for every other value.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool __scrt_is_safe_for_managed_code() {
        switch (__scrt_native_dllmain_reason) {
        case 0:
        case 1:
            return false;
        default:
            return true;
        }
    }

    /// <summary>
    /// Returns 0 for any cookie.
    /// </summary>
    [SecuritySafeCritical]
    internal static unsafe int KeepCookieAlive(void* cookie) {
        GC.KeepAlive(int.MaxValue);
        return 0;
    }

    /// <summary>
    /// True in two cases: in the default domain before defaultDomainInitialized is set, or during
    /// native-domain startup while nativeDomainInitialized is false and the native startup state is
    /// still uninitialized. &amp;&amp; binds tighter than ||, so the two cases are tested
    /// independently.
    /// </summary>
    [SecuritySafeCritical]
    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsManagedStartupActive() {
        return ((IsInDefaultDomain() && !defaultDomainInitialized || (IsNativeDomainStartup() && !nativeDomainInitialized && __scrt_current_native_startup_state == __scrt_native_startup_state.uninitialized)));
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsStartupComplete() {
        return startupComplete;
    }

    /// <summary>
    /// With this at 0, OnDomainUnload returns without running any exit work.
    /// </summary>
    internal static void DisableExitHandler() {
        exitHandlerEnabled = 0;
    }

    /// <summary>
    /// Reopens the one-shot guard so that a later OnDomainUnload can run the exit sequence again.
    /// </summary>
    internal static void ResetExitGuard() {
        exitGuardFlag = 0;
    }

    internal static void ResetPendingFlag() {
        pendingFlag = false;
    }

    internal static void ResetProgressC() {
        progressStateC = CrtImplementationDetails.Progress.NotStarted;
    }

    internal static void ResetProgressA() {
        progressStateA = CrtImplementationDetails.Progress.NotStarted;
    }

    internal static void ResetProgressD() {
        progressStateD = CrtImplementationDetails.Progress.NotStarted;
    }

    internal static void ResetProgressB() {
        progressStateB = CrtImplementationDetails.Progress.NotStarted;
    }

    /// <summary>
    /// Sets the load error message before calling InitializeDefaultDomain. If that call throws,
    /// InitializeLanguageSupport reports this message instead of the generic one.
    /// </summary>
    [SecuritySafeCritical]
    internal static unsafe void OnDefaultAppDomainLoadFailed(CrtImplementationDetails.LanguageSupport* a) {
        SetLoadErrorMessage((BufferHandle*)(a), "The C++ module failed to load while attempting to initialize the default appdomain." + "\n");
        InitializeDefaultDomain();
    }

    /// <summary>
    /// Same pattern for the unload-event stage: it records the message first, then registers
    /// OnDomainUnload with the uninitializer.
    /// </summary>
    [SecurityCritical]
    [DebuggerStepThrough]
    internal static unsafe void OnUnloadRegistrationFailed(CrtImplementationDetails.LanguageSupport* a) {
        SetLoadErrorMessage((BufferHandle*)(a), "The C++ module failed to load during registration for the unload events." + "\n");
        RegisterUninitializer(new EventHandler(OnDomainUnload));
    }

    [SecurityCritical]
    internal static void RunAppExitCallback() {
        _app_exit_callback();
    }

    /// <summary>
    /// Runs the exit callback and clears defaultDomainInitialized. Only when native exit is pending
    /// does it run _cexit, return the native startup state to uninitialized and clear the pending
    /// flag, so a second call does not run _cexit again. nativeDomainInitialized is cleared in
    /// every case, and the result is always 0.
    /// </summary>
    [SecurityCritical]
    internal static unsafe int ExitCallbackCleanup(void* cookie) {
        _exit_callback();
        defaultDomainInitialized = false;
        if (nativeExitPending) {
            _cexit();
            __scrt_current_native_startup_state = __scrt_native_startup_state.uninitialized;
            nativeExitPending = false;
        }
        nativeDomainInitialized = false;
        return 0;
    }

    /// <summary>
    /// Runs only while exitHandlerEnabled is non-zero, and only for the first caller to swap
    /// exitGuardFlag from 0 to 1. It decrements initializedCount, runs the app exit callback, and
    /// finalizes the module only if that decrement reached zero. For example, a count of 1 drops to
    /// 0 and FinalizeModule runs, while a count of 2 drops to 1 and it does not.
    /// </summary>
    [PrePrepareMethod]
    [ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
    [SecurityCritical]
    internal static void OnDomainUnload(object sender, System.EventArgs args) {
        if (exitHandlerEnabled != 0 && Interlocked.Exchange(ref exitGuardFlag, 1) == 0) {
            int a = (Interlocked.Decrement(ref initializedCount) == 0) ? 1 : 0;
            RunAppExitCallback();
            if (a != 0) {
                FinalizeModule();
            }
        }
    }

    /// <summary>
    /// Undoes the count that InitializeLanguageSupport took before its start failed: it decrements
    /// initializedCount, runs the app exit callback and finalizes the module when the count reaches
    /// zero. Any exception raised by that cleanup becomes a nested load error carrying
    /// innerException, so the original failure stays attached.
    /// </summary>
    [ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
    [SecurityCritical]
    [DebuggerStepThrough]
    internal static unsafe void HandleUnloadFailure(CrtImplementationDetails.LanguageSupport* a, System.Exception innerException) {
        try {
            int context = (Interlocked.Decrement(ref initializedCount) == 0) ? 1 : 0;
            RunAppExitCallback();
            if (context != 0) {
                FinalizeModule();
            }
        }
        catch (System.Exception nestedException) {
            ThrowNestedLoadError(innerException, nestedException);
        }
        catch {
            ThrowNestedLoadError(innerException, null);
        }
    }

    /// <summary>
    /// Allocates the GCHandle for the error message in the struct's first slot. It must run before
    /// any SetLoadErrorMessage or GetLoadErrorMessage on the same struct, and
    /// DestroyLanguageSupport frees the handle.
    /// </summary>
    [SecurityCritical]
    internal static unsafe CrtImplementationDetails.LanguageSupport* ConstructLanguageSupport(CrtImplementationDetails.LanguageSupport* a) {
        AllocHandle((BufferHandle*)(a));
        return (CrtImplementationDetails.LanguageSupport*)(a);
    }

    [SecurityCritical]
    internal static unsafe void DestroyLanguageSupport(CrtImplementationDetails.LanguageSupport* a) {
        FreeHandle((BufferHandle*)(a));
    }

    /// <summary>
    /// Stores a generic error message, counts the load, then calls RunInitialization. On any
    /// failure it undoes the count only if the increment happened, then throws a
    /// ModuleLoadException whose text is the last message stored. A stage that recorded its own
    /// message before failing is therefore reported by that message.
    /// </summary>
    [ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
    [SecurityCritical]
    [DebuggerStepThrough]
    internal static unsafe void InitializeLanguageSupport(CrtImplementationDetails.LanguageSupport* a) {
        bool discarded = false;
        // The empty try with the work placed in finally makes the increment and the discarded flag
        // one unit. On the .NET Framework a thread abort is not delivered inside the finally block
        // of a constrained region, so the count is never raised without the flag that lets the
        // catch undo it.
        RuntimeHelpers.PrepareConstrainedRegions();
        try {
            SetLoadErrorMessage((BufferHandle*)(a), "The C++ module failed to load.\n");
            RuntimeHelpers.PrepareConstrainedRegions();
            try {
            }
            finally {
                Interlocked.Increment(ref initializedCount);
                discarded = true;
            }
            RunInitialization(a);
        }
        catch (System.Exception innerException) {
            // Only a counted load is uncounted. If cleanup itself fails, HandleUnloadFailure
            // throws its own nested error and the ThrowLoadError below is not reached.
            if (discarded) {
                HandleUnloadFailure(a, innerException);
            }
            ThrowLoadError(GetLoadErrorMessage((BufferHandle*)(a)), innerException);
        }
        catch {
            // This untyped catch also handles exceptions that do not derive from System.Exception,
            // reporting them with no inner exception.
            if (discarded) {
                HandleUnloadFailure(a, null);
            }
            ThrowLoadError(GetLoadErrorMessage((BufferHandle*)(a)), null);
        }
    }

    /// <summary>
    /// Reads the GCHandle from the first eight bytes and returns its target as a string. A handle
    /// whose target is still null returns null.
    /// </summary>
    [SecuritySafeCritical]
    internal static unsafe string GetLoadErrorMessage(BufferHandle* a) {
        return (string)System.Runtime.InteropServices.GCHandle.FromIntPtr(*(System.IntPtr*)((byte*)a)).Target;
    }

    /// <summary>
    /// Replaces the target of the existing handle in place instead of allocating a new one. The
    /// slot value therefore stays the same, and repeated calls add no handles.
    /// </summary>
    [SecurityCritical]
    [DebuggerStepThrough]
    internal static unsafe BufferHandle* SetLoadErrorMessage(BufferHandle* a, string t) {
        System.Runtime.InteropServices.GCHandle handle = System.Runtime.InteropServices.GCHandle.FromIntPtr(*(System.IntPtr*)((byte*)a));
        handle.Target = t;
        return (BufferHandle*)(a);
    }

    /// <summary>
    /// Frees the handle and zeroes the slot, so any later Get or Set on this struct fails in
    /// FromIntPtr instead of using a freed handle.
    /// </summary>
    [SecurityCritical]
    [DebuggerStepThrough]
    internal static unsafe void FreeHandle(BufferHandle* a) {
        System.Runtime.InteropServices.GCHandle.FromIntPtr(*(System.IntPtr*)((byte*)a)).Free();
        *(long*)((byte*)a) = 0;
    }

    /// <summary>
    /// GCHandle.Alloc(null) creates a normal handle with no target yet. Its raw value is written
    /// into the first eight bytes, where the get, set and free helpers expect to find it.
    /// </summary>
    [SecuritySafeCritical]
    [DebuggerStepThrough]
    internal static unsafe BufferHandle* AllocHandle(BufferHandle* a) {
        System.IntPtr i = (System.IntPtr)System.Runtime.InteropServices.GCHandle.Alloc(null);
        *(void**)((byte*)a) = i.ToPointer();
        return (BufferHandle*)(a);
    }

    /// <summary>
    /// Returns the GCHandle itself boxed as a ValueType, not its target, or null when no handle is
    /// stored.
    /// </summary>
    [SecurityCritical]
    [DebuggerStepThrough]
    internal static unsafe System.ValueType GetManagedValue() {
        if (managedContextHandle != null) {
            System.IntPtr p = new System.IntPtr(managedContextHandle);
            return (System.ValueType)System.Runtime.InteropServices.GCHandle.FromIntPtr(p);
        }
        return null;
    }

    /// <summary>
    /// Clears the stored handle field before StoreManagedValue records the new object.
    /// </summary>
    [DebuggerStepThrough]
    [SecurityCritical]
    internal static unsafe void SetManagedValue(object value) {
        managedContextHandle = null;
        StoreManagedValue(value);
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool HasManagedValue() {
        return ((GetManagedObject() != null));
    }

    /// <summary>
    /// The first entry creates a fresh lock object and resets the depth to 0 before incrementing,
    /// so the depth becomes 1. After two entries the depth is 2; the first ExitNestedScope brings
    /// it to 1 and keeps the object, and the second brings it to 0 and clears it.
    /// </summary>
    [SecurityCritical]
    [DebuggerStepThrough]
    internal static void EnterNestedScope() {
        if (!HasManagedValue()) {
            SetManagedValue(new object());
            nestingCount = 0;
        }
        nestingCount = nestingCount + 1;
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    internal static void ExitNestedScope() {
        nestingCount = nestingCount - 1;
        if (nestingCount == 0) {
            ClearManagedValue();
        }
    }

    /// <summary>
    /// Locks the shared object. Monitor.Enter throws ArgumentNullException if GetManagedObject
    /// returns null, which TryEnterMonitor avoids by checking HasManagedValue first.
    /// </summary>
    [SecurityCritical]
    [DebuggerStepThrough]
    internal static void EnterMonitor() {
        System.Threading.Monitor.Enter(GetManagedObject());
    }

    /// <summary>
    /// Must run on the thread that entered the monitor, or Monitor.Exit throws
    /// SynchronizationLockException.
    /// </summary>
    [SecurityCritical]
    [DebuggerStepThrough]
    internal static void ExitMonitor() {
        System.Threading.Monitor.Exit(GetManagedObject());
    }

    /// <summary>
    /// Returns false without locking when no shared object exists.
    /// </summary>
    [SecurityCritical]
    [DebuggerStepThrough]
    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool TryEnterMonitor() {
        bool result = false;
        if (HasManagedValue()) {
            EnterMonitor();
            result = true;
        }
        return result;
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool TryExitMonitor() {
        bool result = false;
        if (HasManagedValue()) {
            ExitMonitor();
            result = true;
        }
        return result;
    }

    /// <summary>
    /// Enters one nesting level and reports whether the shared object now exists.
    /// ReleaseInitialized leaves one level, so each call here should be paired with one call there.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    [SecurityCritical]
    [DebuggerStepThrough]
    internal static bool EnsureInitialized() {
        EnterNestedScope();
        return HasManagedValue();
    }

    [DebuggerStepThrough]
    [SecurityCritical]
    internal static void ReleaseInitialized() {
        ExitNestedScope();
    }

    /// <summary>
    /// Allocates a 256-byte native block for the exit list and stores its start encoded. It sets
    /// the end equal to the start to mark the list empty and records room for 32 eight-byte
    /// entries. It returns 1 when EnsureInitialized reports the shared object exists; otherwise it
    /// allocates nothing and returns 0.
    /// </summary>
    [DebuggerStepThrough]
    [SecurityCritical]
    internal static unsafe int _initatexit_m() {
        bool flag = true;
        int num = 0;
        if (EnsureInitialized() == flag) {
            IntPtr intPtr = Marshal.AllocHGlobal(256);
            onExitBegin = (delegate*<void>*)EncodePointer((void*)intPtr.ToPointer());
            onExitEnd = onExitBegin;
            onExitListSize = 32UL;
            num = 1;
        }
        return num;
    }

    /// <summary>
    /// Same setup for the per-domain list, except that it returns 1 even when EnsureInitialized
    /// reports false and nothing was allocated.
    /// </summary>
    [DebuggerStepThrough]
    [SecurityCritical]
    internal static unsafe int _initatexit_app_domain() {
        bool flag = true;
        if (EnsureInitialized() == flag) {
            IntPtr intPtr = Marshal.AllocHGlobal(256);
            __onexitbegin_app_domain = (delegate*<void>*)EncodePointer((void*)intPtr.ToPointer());
            __onexitend_app_domain = __onexitbegin_app_domain;
            __exit_list_size_app_domain = 32UL;
        }
        return 1;
    }

    /// <summary>
    /// Uses the ThisModule marker type to reach the handle of the module this class is compiled
    /// into.
    /// </summary>
    [DebuggerStepThrough]
    internal static System.ModuleHandle GetThisModuleHandle() {
        return typeof(CrtImplementationDetails.ThisModule).Module.ModuleHandle;
    }

    /// <summary>
    /// Treats the incoming pointer value as a metadata token, resolves it to a method handle in
    /// this module and returns that method's native entry address. A value that is not a valid
    /// method token for this module makes ResolveMethodHandle throw.
    /// </summary>
    [DebuggerStepThrough]
    [SecurityCritical]
    internal static unsafe delegate*<void*> ResolveMethodPointer(delegate*<void*> methodToken) {
        IntPtr functionPointer = GetThisModuleHandle().ResolveMethodHandle((int)(nint)methodToken).GetFunctionPointer();
        return (delegate*<void*>)functionPointer.ToPointer();
    }
}
