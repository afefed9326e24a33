internal unsafe partial class Module1
{
    /// <summary>
    /// Together with __onexitbegin_app_domain and __exit_list_size_app_domain, this field describes
    /// the per-appdomain exit list that _initatexit_app_domain sets up. FixedAddressValueType keeps
    /// each of these statics at one fixed address, so raw pointers taken to them stay valid.
    /// </summary>
    [global::System.Runtime.CompilerServices.FixedAddressValueType]
    internal static delegate*<void>* __onexitend_app_domain;

    /// <summary>
    /// This holds the raw form of a GCHandle to the lock object, or zero when there is none.
    /// GetLockHandle turns it back into a GCHandle only when it is nonzero. SetLockObject zeroes it
    /// before handing the new object to tb.
    /// </summary>
    [global::System.Runtime.CompilerServices.FixedAddressValueType]
    internal static void* lockHandle;

    /// <summary>
    /// This counts the users of the lock. AddLockReference resets it to 0 only when it creates a
    /// new lock object, so the first user leaves it at 1. Only the decrement that reaches exactly 0
    /// in ReleaseLockReference calls td.
    /// </summary>
    [global::System.Runtime.CompilerServices.FixedAddressValueType]
    internal static int lockCount;

    /// <summary>
    /// This is the capacity in entries, not bytes. _initatexit_app_domain sets it to 32 for its
    /// 256-byte block.
    /// </summary>
    [global::System.Runtime.CompilerServices.FixedAddressValueType]
    internal static ulong __exit_list_size_app_domain;

    /// <summary>
    /// This starts out equal to __onexitend_app_domain. Both hold the same EncodePointer-encoded
    /// address, so a reader must pass them through DecodePointer before use.
    /// </summary>
    [global::System.Runtime.CompilerServices.FixedAddressValueType]
    internal static delegate*<void>* __onexitbegin_app_domain;

    /// <summary>
    /// This is a one-shot guard. OnDomainUnload swaps it to 1 with Interlocked.Exchange, so only
    /// the first call that sees 0 runs the unload work. ResetUninitializedFlag puts it back to 0.
    /// </summary>
    [global::System.Runtime.CompilerServices.FixedAddressValueType]
    internal static int uninitializedFlag;

    [global::System.Runtime.CompilerServices.FixedAddressValueType]
    internal static b.Progress nativeProgress;

    [global::System.Runtime.CompilerServices.FixedAddressValueType]
    internal static b.Progress processProgress;

    /// <summary>
    /// OnDomainUnload does nothing while this is 0. ResetModuleInitialized is the only method shown
    /// that writes it.
    /// </summary>
    [global::System.Runtime.CompilerServices.FixedAddressValueType]
    internal static int moduleInitialized;

    [global::System.Runtime.CompilerServices.FixedAddressValueType]
    internal static bool isDefaultDomain;

    [global::System.Runtime.CompilerServices.FixedAddressValueType]
    internal static b.Progress vtableProgress;

    [global::System.Runtime.CompilerServices.FixedAddressValueType]
    internal static b.Progress appDomainProgress;

    /// <summary>
    /// Kernel32 reverses EncodePointer here. The exit-list pointers stored by the two _initatexit
    /// methods are encoded, so this must be applied before they are used as addresses.
    /// </summary>
    [global::System.Runtime.InteropServices.DllImport("KERNEL32.dll", EntryPoint = "DecodePointer")]
    [global::System.Runtime.ConstrainedExecution.ReliabilityContract(global::System.Runtime.ConstrainedExecution.Consistency.WillNotCorruptState, global::System.Runtime.ConstrainedExecution.Cer.Success)]
    [global::System.Security.SecurityCritical]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    public static extern void* DecodePointer(void* _Ptr);

    /// <summary>
    /// The two _initatexit methods wrap the freshly allocated exit-list block with this before
    /// storing it in their begin and end fields.
    /// </summary>
    [global::System.Runtime.InteropServices.DllImport("KERNEL32.dll", EntryPoint = "EncodePointer")]
    [global::System.Runtime.ConstrainedExecution.ReliabilityContract(global::System.Runtime.ConstrainedExecution.Consistency.WillNotCorruptState, global::System.Runtime.ConstrainedExecution.Cer.Success)]
    [global::System.Security.SecurityCritical]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    public static extern void* EncodePointer(void* _Ptr);

    [global::System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = global::System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern void NativeStringHandler(sbyte* p0);

    [global::System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = global::System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern void _invalid_parameter_noinfo_noreturn();

    /// <summary>
    /// The allocation helpers below call this for nonzero requests under 4096 bytes. Larger
    /// requests go to pd, and zero-byte requests allocate nothing.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged | global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern void* @new(ulong p0);

    [global::System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = global::System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern void _CxxThrowException(void* p0, _s__ThrowInfo* p1);

    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged | global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern void DeleteArraySized(void* p0, ulong p1);

    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged | global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern void delete(void* p0, ulong p1);

    [global::System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = global::System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern void __std_exception_destroy(__std_exception_data* p0);

    [global::System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = global::System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern void __std_exception_copy(__std_exception_data* p0, __std_exception_data* p1);

    [global::System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = global::System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern void __CxxUnregisterExceptionObject(void* p0, int p1);

    [global::System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = global::System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern int __CxxQueryExceptionSize();

    [global::System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = global::System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern int __CxxDetectRethrow(void* p0);

    [global::System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = global::System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern int __CxxRegisterExceptionObject(void* p0, void* p1);

    [global::System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = global::System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern int __CxxExceptionFilter(void* p0, void* p1, int p2, void* p3);

    [global::System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = global::System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern void* NewArray(ulong p0);

    /// <summary>
    /// FreeCharBuffer passes the first pointer field of its argument here.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged | global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern void DeleteArray(void* p0);

    [global::System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = global::System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern int WideCharToMultiByte(uint p0, uint p1, char* p2, int p3, sbyte* p4, int p5, sbyte* p6, int* p7);

    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged | global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern int InitializeCriticalSectionEx(_RTL_CRITICAL_SECTION* p0, uint p1, uint p2);

    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged | global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern ATL.CAtlComModule* ConstructAtlComModule(ATL.CAtlComModule* p0);

    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged | global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern void DestroyAtlComModule(ATL.CAtlComModule* p0);

    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged | global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern void TerminateAtlComModule(ATL.CAtlComModule* p0);

    [global::System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = global::System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern void free(void* p0);

    [global::System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = global::System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern int AfxIsModuleDll();

    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged | global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern int InternalDllMain(HINSTANCE__* p0, uint p1, void* p2);

    [global::System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = global::System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern HINSTANCE__* AfxGetInstanceHandleHelper();

    /// <summary>
    /// ConstructPostRawDllMain and DestroyPostRawDllMain call this with a null instance and null
    /// reserved pointer. They differ only in the reason code, 1 or 0, which are the Windows process
    /// attach and detach values.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged | global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern int RawDllMain(HINSTANCE__* p0, uint p1, void* p2);

    [global::System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = global::System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern int __FrameUnwindFilter(_EXCEPTION_POINTERS* p0);

    [global::System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = global::System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern void** __current_exception_context();

    [global::System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = global::System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern void terminate();

    [global::System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = global::System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern void** __current_exception();

    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged | global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern void* _getFiberPtrId();

    /// <summary>
    /// ExitCallback calls this only while lu is set. Afterwards it marks the native startup state
    /// as uninitialized.
    /// </summary>
    [global::System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = global::System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern void _cexit();

    [global::System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = global::System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern void Sleep(uint p0);

    [global::System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = global::System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern void abort();

    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Unmanaged | global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)]
    [global::System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern void __security_init_cookie();

    /// <summary>
    /// Hands EmptyExitCallback to _atexit_m and ignores the returned status. The registered
    /// callback does nothing when it runs.
    /// </summary>
    internal unsafe static void RegisterEmptyExitCallback()
    {
        _ = _atexit_m((delegate*<void>)&EmptyExitCallback);
    }

    internal static void EmptyExitCallback()
    {
    }

    internal unsafe static void ReleaseWrapper(WELDETRO.BriveLixWrapper* t)
    {
    }

    /// <summary>
    /// DestroyContainerL, DestroyContainerK and DestroyContainerJ each forward their pointer
    /// unchanged to of, og and oh respectively.
    /// </summary>
    internal unsafe static void DestroyContainerL(std.l* t)
    {
        of((std.l*)t);
        return;
    }

    internal unsafe static void DestroyContainerK(std.k* t)
    {
        og((std.k*)t);
        return;
    }

    internal unsafe static void DestroyContainerJ(std.j* t)
    {
        oh((std.j*)t);
        return;
    }

    internal unsafe static void DestroyContainerM(std.m* t)
    {
    }

    internal unsafe static void ResetStringBuffer(std.n._Bxty* t)
    {
    }

    /// <summary>
    /// Returns the constant 2^63 - 2, which is 9223372036854775806, whatever t points to. The
    /// argument is never read.
    /// </summary>
    internal unsafe static ulong GetMaxSize(std.i* t)
    {
        return 9223372036854775808ul - 2ul;
    }

    internal unsafe static char* AllocateWideChars(std.o* t, ulong _Count)
    {
        if (_Count > 9223372036854775807ul)
        {
            ms();
        }
        ulong byteCount = _Count * 2ul;
        void* memory = (byteCount >= 4096ul) ? pd(byteCount) : ((byteCount == 0ul) ? null : @new(byteCount));
        return (char*)(nint)memory;
    }

    /// <summary>
    /// The two types share an address: the std.u object is reinterpreted in place as its std.w
    /// part, with no offset and no copy.
    /// </summary>
    internal unsafe static std.w* GetAllocator(std.u* t)
    {
        return (std.w*)(nint)t;
    }

    /// <summary>
    /// Only the two listed statuses map across. Any other input value, including one not defined in
    /// the source enum, yields Status Null.
    /// </summary>
    internal static BriveLix.StatusFilterEnum ToStatusFilter(WELDETRO.PCDStatusFilterEnum statusFilter)
    {
        switch (statusFilter)
        {
            case WELDETRO.PCDStatusFilterEnum.FILTER_STATUS_1:
                return BriveLix.StatusFilterEnum.Status1;
            case WELDETRO.PCDStatusFilterEnum.FILTER_STATUS_2:
                return BriveLix.StatusFilterEnum.Status2;
            default:
                return BriveLix.StatusFilterEnum.Null;
        }
    }

    /// <summary>
    /// Each named source value maps to the target member of the same meaning. The explicit NULL arm
    /// and the discard arm both produce Null, so unknown numeric values never throw.
    /// </summary>
    internal unsafe static BriveLix.WhereFromFilterEnum ToWhereFromFilter(WELDETRO.PCDWhereFromFilterEnum whereFromFilter)
    {
        return whereFromFilter switch
        {
            WELDETRO.PCDWhereFromFilterEnum.FILTER_WHEREFROM_NULL => BriveLix.WhereFromFilterEnum.Null,
            WELDETRO.PCDWhereFromFilterEnum.FILTER_WHEREFROM_COMPVALUE => BriveLix.WhereFromFilterEnum.CompValue,
            WELDETRO.PCDWhereFromFilterEnum.FILTER_WHEREFROM_SAMPLEDEFAULT => BriveLix.WhereFromFilterEnum.SampleDefault,
            WELDETRO.PCDWhereFromFilterEnum.FILTER_WHEREFROM_SAMPLECUSTOM => BriveLix.WhereFromFilterEnum.SampleCustom,
            WELDETRO.PCDWhereFromFilterEnum.FILTER_WHEREFROM_REPEATABILITY => BriveLix.WhereFromFilterEnum.Repeatability,
            WELDETRO.PCDWhereFromFilterEnum.FILTER_WHEREFROM_REPRODUCIBILITY => BriveLix.WhereFromFilterEnum.Reproducibility,
            WELDETRO.PCDWhereFromFilterEnum.FILTER_WHEREFROM_MASTERDEFAULT => BriveLix.WhereFromFilterEnum.MasterDefault,
            WELDETRO.PCDWhereFromFilterEnum.FILTER_WHEREFROM_MASTERCUSTOM => BriveLix.WhereFromFilterEnum.MasterCustom,
            WELDETRO.PCDWhereFromFilterEnum.FILTER_WHEREFROM_MULTICUSTOM => BriveLix.WhereFromFilterEnum.MultiCustom,
            _ => BriveLix.WhereFromFilterEnum.Null,
        };
    }

    /// <summary>
    /// Mandatory0 and Mandatory1 are the only results other than Null. Every unlisted input
    /// collapses to Null.
    /// </summary>
    internal static BriveLix.MandatoryFilterEnum ToMandatoryFilter(WELDETRO.PCDMandatoryFilterEnum mandatoryFilter)
    {
        switch (mandatoryFilter)
        {
            case WELDETRO.PCDMandatoryFilterEnum.FILTER_MANDATORY_0:
                return BriveLix.MandatoryFilterEnum.Mandatory0;
            case WELDETRO.PCDMandatoryFilterEnum.FILTER_MANDATORY_1:
                return BriveLix.MandatoryFilterEnum.Mandatory1;
            default:
                return BriveLix.MandatoryFilterEnum.Null;
        }
    }

    /// <summary>
    /// This follows the same pattern as ToMandatoryFilter: the two predefined values map across and
    /// everything else becomes Null.
    /// </summary>
    internal static BriveLix.PredefinedFilterEnum ToPredefinedFilter(WELDETRO.PCDPredefinedFilterEnum predefinedFilter)
    {
        switch (predefinedFilter)
        {
            case WELDETRO.PCDPredefinedFilterEnum.FILTER_PREDEFINED_0:
                return BriveLix.PredefinedFilterEnum.Predefined0;
            case WELDETRO.PCDPredefinedFilterEnum.FILTER_PREDEFINED_1:
                return BriveLix.PredefinedFilterEnum.Predefined1;
            default:
                return BriveLix.PredefinedFilterEnum.Null;
        }
    }

    /// <summary>
    /// The conversion goes through int, so it keeps the number and not the name. It is correct only
    /// while both enums give matching members the same values. An undefined value passes through
    /// unchanged because enum casts do not validate.
    /// </summary>
    internal static PCDEnumDataType ToDataType(PcdQdas_ObjectLibrary.classKeyField.EnumDataType type)
    {
        return (PCDEnumDataType)(int)type;
    }

    /// <summary>
    /// This is a plain numeric cast like ToDataType. If the two enum definitions change
    /// independently, files are silently mapped to whatever type has the same number.
    /// </summary>
    internal static PcdQdas_ObjectLibrary.classQdasInterfaceSettings.EnumQdasFileType ToFileType(PCDQdasFileTypeEnum fileType)
    {
        return (PcdQdas_ObjectLibrary.classQdasInterfaceSettings.EnumQdasFileType)(int)fileType;
    }

    /// <summary>
    /// The object's first pointer-sized field is taken as the buffer address and released with
    /// DeleteArray. No other part of t is touched.
    /// </summary>
    internal unsafe static void FreeCharBuffer(msclr.interop.details.ao* t)
    {
        DeleteArray(*(void**)t);
        return;
    }

    /// <summary>
    /// The identity check returns before oi runs on t. When t and _Right are the same object, oj
    /// would otherwise receive a source that oi had already processed. Different objects go through
    /// oi on the target and then oj from the source, and t is returned for chaining.
    /// </summary>
    internal unsafe static std.i* AssignString(std.i* t, std.i* _Right)
    {
        if (t == _Right)
        {
            return t;
        }
        oi((std.i*)t);
        oj((std.i*)t, (std.i*)_Right);
        return t;
    }

    /// <summary>
    /// Only the node pointer is stored, in the first field of t. _Plist is accepted but not
    /// recorded.
    /// </summary>
    internal unsafe static std.aq* InitializeNodeIterator(std.aq* t, std.x* _Pnode, std.v* _Plist)
    {
        *(std.x**)t = _Pnode;
        return t;
    }

    /// <summary>
    /// The head pointer written into t's first field comes from qt. t is passed as its own
    /// allocator, relying on the same in-place reinterpretation as GetAllocator.
    /// </summary>
    internal unsafe static void InitializeHeadNode(std.u* t)
    {
        *(void**)t = qt((std.w*)t);
    }

    internal unsafe static std.x* AllocateNodes(std.w* t, ulong _Count)
    {
        if (_Count > 192153584101141162ul)
        {
            ms();
        }
        ulong byteCount = _Count * 96ul;
        void* memory = (byteCount >= 4096ul) ? pd(byteCount) : ((byteCount == 0ul) ? null : @new(byteCount));
        return (std.x*)(nint)memory;
    }

    internal unsafe static WELDETRO.PCDClassCharacteristicData* AllocateCharacteristicData(std.p* t, ulong _Count)
    {
        if (_Count > 38430716820228232ul)
        {
            ms();
        }
        ulong byteCount = _Count * 480ul;
        void* memory = (byteCount >= 4096ul) ? pd(byteCount) : ((byteCount == 0ul) ? null : @new(byteCount));
        return (WELDETRO.PCDClassCharacteristicData*)(nint)memory;
    }

    internal unsafe static WELDETRO.PCDClassKeyField* AllocateKeyFields(std.r* t, ulong _Count)
    {
        if (_Count > 79511827903920481ul)
        {
            ms();
        }
        ulong byteCount = _Count * 232ul;
        void* memory = (byteCount >= 4096ul) ? pd(byteCount) : ((byteCount == 0ul) ? null : @new(byteCount));
        return (WELDETRO.PCDClassKeyField*)(nint)memory;
    }

    /// <summary>
    /// Strings are 32 bytes each, so the cap 576460752303423487 is 2^59 - 1: one more would make
    /// the product exactly 2^64. The switch to pd happens at 128 strings, which is 4096 bytes.
    /// </summary>
    internal unsafe static std.i* AllocateStrings(std.q* t, ulong _Count)
    {
        if (_Count > 576460752303423487ul)
        {
            ms();
        }
        ulong byteCount = _Count * 32ul;
        void* memory = (byteCount >= 4096ul) ? pd(byteCount) : ((byteCount == 0ul) ? null : @new(byteCount));
        return (std.i*)(nint)memory;
    }

    /// <summary>
    /// The pointer is handed to rs reinterpreted as std.az*, which places the std.az part at offset
    /// zero of std.ba.
    /// </summary>
    internal unsafe static void DestroyBase(std.ba* t)
    {
        rs((std.az*)t);
    }

    /// <summary>
    /// Returns the value of ck reinterpreted as an interface pointer. No allocation or reference
    /// counting happens here.
    /// </summary>
    internal unsafe static WELDETRO.IBriveLixWrapper* briveLixWrapper()
    {
        return (WELDETRO.IBriveLixWrapper*)(nint)ck;
    }

    internal static int _AfxInitManaged()
    {
        return 0;
    }

    /// <summary>
    /// This registers sq through _atexit_m. As in RegisterEmptyExitCallback, a failed registration
    /// is not reported to the caller.
    /// </summary>
    internal unsafe static void RegisterAtExitCallback()
    {
        _ = _atexit_m((delegate*<void>)&sq);
    }

    /// <summary>
    /// Construction performs the reason-1 RawDllMain call, and DestroyPostRawDllMain performs the
    /// matching reason-0 call. The RawDllMain result is discarded, and t is returned untouched.
    /// </summary>
    internal unsafe static PostRawDllMain* ConstructPostRawDllMain(PostRawDllMain* t)
    {
        _ = RawDllMain((HINSTANCE__*)0x0, 1u, (void*)0x0);
        return t;
    }

    internal unsafe static void DestroyPostRawDllMain()
    {
        _ = RawDllMain((HINSTANCE__*)0x0, 0u, (void*)0x0);
    }

    [global::System.Diagnostics.DebuggerStepThrough]
    [global::System.Security.SecurityCritical]
    internal unsafe static global::System.ValueType GetLockHandle()
    {
        // The zero check comes first so that GCHandle.FromIntPtr is never given a null pointer.
        // The handle is boxed as a ValueType so that null can mean no handle.
        if (lockHandle != (void*)0x0)
        {
            return (global::System.ValueType)global::System.Runtime.InteropServices.GCHandle.FromIntPtr(new global::System.IntPtr(lockHandle));
        }
        return null;
    }

    [global::System.Security.SecurityCritical]
    [global::System.Diagnostics.DebuggerStepThrough]
    internal unsafe static void SetLockObject(object value)
    {
        // lockHandle is zeroed before tb receives the new object, so nothing reads the stale raw
        // handle while tb stores the new one.
        lockHandle = (void*)0x0;
        tb(value);
    }

    [global::System.Security.SecurityCritical]
    [global::System.Diagnostics.DebuggerStepThrough]
    [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.U1)]
    internal static bool IsLockCreated()
    {
        // The lock counts as created only when tc returns a non-null object. lockHandle itself is
        // not consulted here.
        return tc() != null;
    }

    [global::System.Security.SecurityCritical]
    [global::System.Diagnostics.DebuggerStepThrough]
    internal static void AddLockReference()
    {
        // A new lock object is made only when none exists, and only then is the count reset. Later
        // callers just add one. For example, three calls in a row leave lockCount at 3.
        if (!IsLockCreated())
        {
            SetLockObject(new object());
            lockCount = 0;
        }
        lockCount = lockCount + 1;
    }

    [global::System.Security.SecurityCritical]
    [global::System.Diagnostics.DebuggerStepThrough]
    internal static void ReleaseLockReference()
    {
        // Starting from 1, one release reaches 0 and calls td. A release from 3 leaves 2 and keeps
        // the lock.
        lockCount = lockCount + -1;
        if (lockCount == 0)
        {
            td();
        }
    }

    [global::System.Diagnostics.DebuggerStepThrough]
    [global::System.Security.SecurityCritical]
    internal static void EnterLock()
    {
        // Monitor.Enter receives whatever tc returns, so callers must make sure the lock exists
        // first. TryEnterLock does that check.
        global::System.Threading.Monitor.Enter(tc());
    }

    [global::System.Diagnostics.DebuggerStepThrough]
    [global::System.Security.SecurityCritical]
    internal static void ExitLock()
    {
        global::System.Threading.Monitor.Exit(tc());
    }

    [global::System.Diagnostics.DebuggerStepThrough]
    [global::System.Security.SecurityCritical]
    [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.U1)]
    internal static bool TryEnterLock()
    {
        // The result tells the caller whether Monitor.Enter actually ran, and so whether a later
        // exit is needed. When no lock exists it returns false without blocking.
        bool entered = false;
        if (IsLockCreated())
        {
            EnterLock();
            entered = true;
        }
        return entered;
    }

    [global::System.Diagnostics.DebuggerStepThrough]
    [global::System.Security.SecurityCritical]
    [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.U1)]
    internal static bool TryExitLock()
    {
        // This mirrors TryEnterLock: Monitor.Exit runs only if a lock exists, and the return value
        // says whether it did.
        bool exited = false;
        if (IsLockCreated())
        {
            ExitLock();
            exited = true;
        }
        return exited;
    }

    [global::System.Diagnostics.DebuggerStepThrough]
    [global::System.Security.SecurityCritical]
    [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.U1)]
    internal static bool InitializeLock()
    {
        // Every call adds a reference, even when the lock already existed, so each successful
        // InitializeLock needs a matching TerminateLock to bring the count back down.
        AddLockReference();
        return IsLockCreated();
    }

    [global::System.Security.SecurityCritical]
    [global::System.Diagnostics.DebuggerStepThrough]
    internal static void TerminateLock()
    {
        ReleaseLockReference();
    }

    [global::System.Security.SecurityCritical]
    [global::System.Diagnostics.DebuggerStepThrough]
    internal unsafe static int _initatexit_m()
    {
        // The exit list is created only if the lock exists. In that case the function returns 1.
        // Otherwise it returns 0 and leaves lf, lj and lg unchanged.
        bool flag = true;
        int result = 0;
        if (InitializeLock() == flag)
        {
            // 256 bytes of unmanaged memory hold 32 function pointers of 8 bytes each in a 64-bit
            // process, which is why lg is set to 32 and not to 256.
            global::System.IntPtr hGlobal = global::System.Runtime.InteropServices.Marshal.AllocHGlobal(256);
            delegate*<void>* ptr = (delegate*<void>*)EncodePointer(hGlobal.ToPointer());
            lf = (delegate*<void>*)ptr;
            lj = (delegate*<void>*)ptr;
            lg = 32ul;
            result = 1;
        }
        return result;
    }

    [global::System.Diagnostics.DebuggerStepThrough]
    [global::System.Security.SecurityCritical]
    internal unsafe static int _initatexit_app_domain()
    {
        // Unlike _initatexit_m, this returns 1 even when the lock could not be created. In that
        // case the begin, end and size fields are left as they were.
        bool flag = true;
        if (InitializeLock() == flag)
        {
            global::System.IntPtr hGlobal = global::System.Runtime.InteropServices.Marshal.AllocHGlobal(256);
            delegate*<void>* ptr = (delegate*<void>*)EncodePointer(hGlobal.ToPointer());
            __onexitbegin_app_domain = (delegate*<void>*)ptr;
            __onexitend_app_domain = (delegate*<void>*)ptr;
            __exit_list_size_app_domain = 32ul;
        }
        return 1;
    }

    internal static void ThrowNestedModuleLoadException(global::System.Exception innerException, global::System.Exception nestedException)
    {
        // The outer exception carries both failures: the one that first stopped the module from
        // loading, and the one raised while cleaning up after it.
        throw new b.ModuleLoadExceptionHandlerException("A nested exception occurred after the primary exception that caused the C++ module to fail to load.\n", innerException, nestedException);
    }

    internal static void ThrowModuleLoadException(string errorMessage)
    {
        throw new b.ModuleLoadException(errorMessage);
    }

    internal static void ThrowModuleLoadException(string errorMessage, global::System.Exception innerException)
    {
        throw new b.ModuleLoadException(errorMessage, innerException);
    }

    internal static void RegisterModuleUninitializer(global::System.EventHandler handler)
    {
        // The handler joins the shared ModuleUninitializer, which InitializeUninitializer uses to
        // attach OnDomainUnload.
        b.ModuleUninitializer._ModuleUninitializer.AddHandler(handler);
    }

    [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.U1)]
    internal static bool __scrt_is_safe_for_managed_code()
    {
        // Reasons 0 and 1 are the Windows process detach and process attach codes for DllMain.
        // During either, managed code is reported unsafe, and during any other reason it is
        // reported safe.
        uint num = __scrt_native_dllmain_reason;
        if (num == 0 || num == 1)
        {
            return false;
        }
        return true;
    }

    [global::System.Security.SecuritySafeCritical]
    internal unsafe static int KeepAliveCallback(void* cookie)
    {
        // The cookie is ignored and the result is always 0. The only work is a GC.KeepAlive on a
        // boxed int.
        global::System.GC.KeepAlive((object)int.MaxValue);
        return 0;
    }

    [global::System.Security.SecuritySafeCritical]
    [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.U1)]
    internal static bool NeedsInitialization()
    {
        // True in two cases. The first is when tu reports true and lr is not yet set. The second
        // is when tv reports true, lx is clear, and native startup is still uninitialized.
        // Everything else reports that no initialization is needed.
        if ((tu() && !lr) || (tv() && !lx && __scrt_current_native_startup_state == __scrt_native_startup_state.uninitialized))
        {
            return true;
        }
        return false;
    }

    [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.U1)]
    internal static bool IsInitializedForProcess()
    {
        return lp;
    }

    internal static void ResetModuleInitialized()
    {
        moduleInitialized = 0;
    }

    internal static void ResetUninitializedFlag()
    {
        uninitializedFlag = 0;
    }

    internal static void ResetDefaultDomainFlag()
    {
        isDefaultDomain = false;
    }

    internal static void ResetVtableProgress()
    {
        // The Reset methods each put one startup flag or progress field back to its starting
        // value, 0, false or NotStarted, without touching any other state.
        vtableProgress = b.Progress.NotStarted;
    }

    internal static void ResetNativeProgress()
    {
        nativeProgress = b.Progress.NotStarted;
    }

    internal static void ResetAppDomainProgress()
    {
        appDomainProgress = b.Progress.NotStarted;
    }

    internal static void ResetProcessProgress()
    {
        processProgress = b.Progress.NotStarted;
    }

    [global::System.Security.SecuritySafeCritical]
    internal unsafe static void InitializeDefaultAppDomain(b.LanguageSupport* t)
    {
        // The failure text is set before ty runs. If ty throws inside InitializeLanguageSupport,
        // the ModuleLoadException carries this appdomain-specific message.
        SetHandleString((bf*)t, "The C++ module failed to load while attempting to initialize the default appdomain.\n");
        ty();
    }

    [global::System.Security.SecurityCritical]
    [global::System.Diagnostics.DebuggerStepThrough]
    internal unsafe static void InitializeUninitializer(b.LanguageSupport* t)
    {
        // The message is switched to the unload-registration text first, so a failure while
        // creating or registering the OnDomainUnload handler is reported with it.
        SetHandleString((bf*)t, "The C++ module failed to load during registration for the unload events.\n");
        global::System.EventHandler handler = new global::System.EventHandler(OnDomainUnload);
        RegisterModuleUninitializer(handler);
    }

    [global::System.Security.SecurityCritical]
    internal static void RunAppExitCallback()
    {
        _app_exit_callback();
    }

    [global::System.Security.SecurityCritical]
    internal unsafe static int ExitCallback(void* cookie)
    {
        // The managed exit callback runs before any native teardown. The flags lr and lx are
        // cleared even when lu is false and _cexit is skipped. The return value is always 0.
        _exit_callback();
        lr = false;
        if (lu)
        {
            // After _cexit, the startup state is set back to uninitialized and lu is cleared, so a
            // second ExitCallback will not run _cexit again.
            _cexit();
            __scrt_current_native_startup_state = __scrt_native_startup_state.uninitialized;
            lu = false;
        }
        lx = false;
        return 0;
    }

    [global::System.Security.SecurityCritical]
    [global::System.Runtime.ConstrainedExecution.PrePrepareMethod]
    [global::System.Runtime.ConstrainedExecution.ReliabilityContract(global::System.Runtime.ConstrainedExecution.Consistency.WillNotCorruptState, global::System.Runtime.ConstrainedExecution.Cer.Success)]
    internal static void OnDomainUnload(object sender, global::System.EventArgs e)
    {
        // Both conditions must hold. The module must have been initialized, and this call must be
        // the first to flip uninitializedFlag from 0 to 1. Repeated unload events therefore run
        // the exit callback at most once until the flag is reset.
        if (moduleInitialized != 0 && global::System.Threading.Interlocked.Exchange(ref uninitializedFlag, 1) == 0)
        {
            // The decision is taken from the decrement before the app exit callback runs. Only the
            // caller that brings ls to 0 then calls up. For example, with ls at 2, the first
            // unload leaves 1 and skips up.
            bool lastReference = global::System.Threading.Interlocked.Decrement(ref ls) == 0;
            RunAppExitCallback();
            if (lastReference)
            {
                up();
            }
        }
    }

    [global::System.Security.SecurityCritical]
    [global::System.Diagnostics.DebuggerStepThrough]
    [global::System.Runtime.ConstrainedExecution.ReliabilityContract(global::System.Runtime.ConstrainedExecution.Consistency.WillNotCorruptState, global::System.Runtime.ConstrainedExecution.Cer.Success)]
    internal unsafe static void Cleanup(b.LanguageSupport* t, global::System.Exception innerException)
    {
        try
        {
            // This uses the same decrement-then-callback order as OnDomainUnload, but it is
            // guarded by no flag. Callers invoke it only after InitializeLanguageSupport has
            // raised ls.
            bool lastReference = global::System.Threading.Interlocked.Decrement(ref ls) == 0;
            RunAppExitCallback();
            if (lastReference)
            {
                up();
            }
        }
        catch (global::System.Exception ex)
        {
            ThrowNestedModuleLoadException(innerException, ex);
        }
        catch
        {
            ThrowNestedModuleLoadException(innerException, null);
        }
    }

    [global::System.Security.SecurityCritical]
    internal unsafe static b.LanguageSupport* ConstructLanguageSupport(b.LanguageSupport* t)
    {
        // A GCHandle with no target is created and stored in the object's first 8 bytes.
        // SetHandleString later fills it, and DestroyLanguageSupport frees it.
        _ = AllocateHandle((bf*)t);
        return t;
    }

    [global::System.Security.SecurityCritical]
    internal unsafe static void DestroyLanguageSupport(b.LanguageSupport* t)
    {
        FreeHandle((bf*)t);
    }

    [global::System.Diagnostics.DebuggerStepThrough]
    [global::System.Runtime.ConstrainedExecution.ReliabilityContract(global::System.Runtime.ConstrainedExecution.Consistency.WillNotCorruptState, global::System.Runtime.ConstrainedExecution.Cer.Success)]
    [global::System.Security.SecurityCritical]
    internal unsafe static void InitializeLanguageSupport(b.LanguageSupport* t)
    {
        // countRaised records whether ls was incremented, so that Cleanup, and with it the
        // matching decrement, runs only when there is something to undo.
        bool countRaised = false;
        global::System.Runtime.CompilerServices.RuntimeHelpers.PrepareConstrainedRegions();
        try
        {
            SetHandleString((bf*)t, "The C++ module failed to load.\n");
            global::System.Runtime.CompilerServices.RuntimeHelpers.PrepareConstrainedRegions();
            try
            {
            }
            finally
            {
                // The increment sits in the finally block of an empty constrained try. That way a
                // thread abort cannot land between the increment and setting countRaised, and
                // countRaised always tells whether the count was raised.
                global::System.Threading.Interlocked.Increment(ref ls);
                countRaised = true;
            }
            // um runs only after ls has been raised and the generic failure text is in place. Any
            // exception from it, managed or not, is turned into a ModuleLoadException.
            um(t);
        }
        catch (global::System.Exception ex)
        {
            if (countRaised)
            {
                Cleanup(t, ex);
            }
            ThrowModuleLoadException(GetHandleString((bf*)t), ex);
        }
        catch
        {
            if (countRaised)
            {
                Cleanup(t, null);
            }
            ThrowModuleLoadException(GetHandleString((bf*)t), (global::System.Exception)null);
        }
    }

    [global::System.Security.SecuritySafeCritical]
    internal unsafe static string GetHandleString(bf* t)
    {
        // The first 8 bytes of the object hold the GCHandle value. The cast to string gives null
        // for an empty target and throws if the target is some other type.
        global::System.Runtime.InteropServices.GCHandle gCHandle = (global::System.Runtime.InteropServices.GCHandle)new global::System.IntPtr(*((long*)t));
        return (string)gCHandle.Target;
    }

    [global::System.Security.SecurityCritical]
    [global::System.Diagnostics.DebuggerStepThrough]
    internal unsafe static bf* SetHandleString(bf* @as, string t)
    {
        // Only the target of the existing handle changes, and no new handle is allocated.
        // AllocateHandle must therefore have filled the slot first.
        global::System.Runtime.InteropServices.GCHandle gCHandle = (global::System.Runtime.InteropServices.GCHandle)new global::System.IntPtr(*((long*)@as));
        gCHandle.Target = t;
        return @as;
    }

    [global::System.Security.SecurityCritical]
    [global::System.Diagnostics.DebuggerStepThrough]
    internal unsafe static void FreeHandle(bf* t)
    {
        global::System.Runtime.InteropServices.GCHandle gCHandle = (global::System.Runtime.InteropServices.GCHandle)new global::System.IntPtr(*((long*)t));
        // The handle is freed and then the slot is zeroed, so the object no longer holds the old
        // handle value.
        gCHandle.Free();
        *(long*)t = 0L;
    }

    [global::System.Security.SecuritySafeCritical]
    [global::System.Diagnostics.DebuggerStepThrough]
    internal unsafe static bf* AllocateHandle(bf* t)
    {
        global::System.IntPtr intPtr = (global::System.IntPtr)global::System.Runtime.InteropServices.GCHandle.Alloc(null);
        *((long*)t) = (long)intPtr;
        return t;
    }

    [global::System.Diagnostics.DebuggerStepThrough]
    internal static global::System.ModuleHandle GetModuleHandle()
    {
        // The module is found through the b.ThisModule type, so ResolveMethodPointer always
        // resolves against the module that contains that type.
        return typeof(b.ThisModule).Module.ModuleHandle;
    }

    [global::System.Diagnostics.DebuggerStepThrough]
    [global::System.Security.SecurityCritical]
    internal unsafe static delegate*<void*> ResolveMethodPointer(delegate*<void*> methodToken)
    {
        global::System.ModuleHandle moduleHandle = GetModuleHandle();
        // The pointer value is narrowed to an int metadata token, keeping only its low 32 bits. It
        // is then resolved within this module, and the JIT entry address of that method is
        // returned as a callable function pointer.
        global::System.IntPtr intPtr = moduleHandle.ResolveMethodHandle((int)(nint)methodToken).GetFunctionPointer();
        return (delegate*<void*>)(nint)(long)intPtr;
    }
}
