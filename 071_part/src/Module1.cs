/*
 * Bridges native callers to the managed optimize wizard and also carries the module's start-up and
 * shutdown plumbing. Many entry points call ha() and then forward one value to
 * OptimizeWizardService.Instance. Allocation helpers check for overflow, multiply the count by the
 * element size, and choose kz for 4096 bytes or more, @new for smaller sizes and null for zero. A
 * reference-counted lock object guards creation of the exit-callback lists. During load,
 * constructLanguageSupport must run before the message helpers; initializeLanguageSupport raises
 * fz and calls ni, and on failure it undoes that and rethrows as ModuleLoadException;
 * onDomainUnload reverses the load once.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Reflection;
using System.Runtime;
using System.Runtime.CompilerServices;
using System.Runtime.ConstrainedExecution;
using System.Runtime.InteropServices;
using System.Security;
using System.Security.Permissions;
using System.Threading;
using System.Windows;
using msclr.interop;
using b;
using WelnoViaOptimize;
using OptimizeWizard.Services;
using std;

[assembly: AssemblyVersion("0.0.0.0")]

/// <summary>
/// Module: OptimizeDialogWrapper
/// </summary>
internal partial class Module1
{
    // Global variables
    [FixedAddressValueType]
    internal static unsafe delegate*<void>* __onexitend_app_domain;
    /// <summary>
    /// Holds the raw value of a GCHandle to the lock object; getLockHandle turns it back into a
    /// GCHandle when it is non-null and returns null otherwise, and setLockObject clears it before
    /// calling lx.
    /// </summary>
    [FixedAddressValueType]
    internal static unsafe void* lockHandle;
    /// <summary>
    /// Counts callers of allocateGlobalLock minus releaseGlobalLock; addLockReference restarts it
    /// at 0 whenever no lock object exists, and removeLockReference calls lz when it reaches 0.
    /// </summary>
    [FixedAddressValueType]
    internal static int lockReferenceCount;
    /// <summary>
    /// Set to 32 by _initatexit_app_domain, matching the 256 bytes allocated there at eight bytes
    /// per function pointer.
    /// </summary>
    [FixedAddressValueType]
    internal static ulong __exit_list_size_app_domain;
    /// <summary>
    /// Encoded start of the application-domain exit list; _initatexit_app_domain sets the end
    /// pointer to the same value, so the list begins empty.
    /// </summary>
    [FixedAddressValueType]
    internal static unsafe delegate*<void>* __onexitbegin_app_domain;
    /// <summary>
    /// One-shot guard for onDomainUnload: Interlocked.Exchange sets it to 1 and only the caller
    /// that saw 0 does the unload work, until resetUnloadHandled sets it back to 0.
    /// </summary>
    [FixedAddressValueType]
    internal static int unloadHandled;
    /// <summary>
    /// The four Progress fields are written here only by their reset methods, each to (Progress)0.
    /// </summary>
    [FixedAddressValueType]
    internal static Progress startupProgressA;
    [FixedAddressValueType]
    internal static Progress startupProgressB;
    /// <summary>
    /// While this is 0, onDomainUnload does nothing; resetModuleInitialized puts it back to 0.
    /// </summary>
    [FixedAddressValueType]
    internal static int moduleInitialized;
    /// <summary>
    /// resetInitializationFlag clears this to false.
    /// </summary>
    [FixedAddressValueType]
    internal static bool initializationFlag;
    [FixedAddressValueType]
    internal static Progress startupProgressC;
    [FixedAddressValueType]
    internal static Progress startupProgressD;

    // External function imports
    [DllImport("KERNEL32.dll", EntryPoint = "DecodePointer")]
    [SuppressUnmanagedCodeSecurity]
    [ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
    [SecurityCritical]
    public static extern unsafe void* DecodePointer(void* _Ptr);

    /// <summary>
    /// _initatexit_m and _initatexit_app_domain store only the EncodePointer form of the block they
    /// allocate, so reading it back as an address needs DecodePointer first.
    /// </summary>
    [DllImport("KERNEL32.dll", EntryPoint = "EncodePointer")]
    [SuppressUnmanagedCodeSecurity]
    [ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
    [SecurityCritical]
    public static extern unsafe void* EncodePointer(void* _Ptr);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    internal unsafe static extern void* memmove(void* destination, void* source, ulong count);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    internal unsafe static extern void __CxxUnregisterExceptionObject(void* exceptionObject, int result);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    internal unsafe static extern int __CxxQueryExceptionSize();

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    internal unsafe static extern int __CxxDetectRethrow(void* exceptionPointers);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    internal unsafe static extern int __CxxRegisterExceptionObject(void* exceptionPointers, void* storage);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    internal unsafe static extern int __CxxExceptionFilter(void* exceptionPointers, void* type, int adjectives, void* buffer);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    internal unsafe static extern void nativeStart();

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    internal unsafe static extern void nativeReport(sbyte* message);

    /// <summary>
    /// Declared without DllImport; MethodImplOptions.Unmanaged marks the body as native code, and
    /// PreserveSig keeps the signature as written.
    /// </summary>
    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    internal unsafe static extern void* @new(ulong size);

    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    internal unsafe static extern void nativeFree(void* pointer, ulong size);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    internal unsafe static extern void __std_exception_destroy(__std_exception_data* data);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    internal unsafe static extern void __std_exception_copy(__std_exception_data* source, __std_exception_data* destination);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    internal unsafe static extern void _CxxThrowException(void* exceptionObject, _s__ThrowInfo* throwInfo);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    internal unsafe static extern void _invalid_parameter_noinfo_noreturn();

    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    internal unsafe static extern void delete(void* pointer, ulong size);

    /// <summary>
    /// Lengths are counts of wide characters and of bytes, and the last two pointers may be used to
    /// learn whether a default character was substituted.
    /// </summary>
    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    internal unsafe static extern int WideCharToMultiByte(uint codePage, uint flags, char* wideText, int wideLength, sbyte* multiByteText, int multiByteLength, sbyte* defaultChar, int* usedDefaultChar);

    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    internal unsafe static extern void* nativeAllocate(ulong size);

    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    internal unsafe static extern void nativeFree(void* pointer);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    internal unsafe static extern int __FrameUnwindFilter(_EXCEPTION_POINTERS* exceptionPointers);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    internal unsafe static extern void** __current_exception_context();

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    internal unsafe static extern void terminate();

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    internal unsafe static extern void** __current_exception();

    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    internal unsafe static extern void* _getFiberPtrId();

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    internal unsafe static extern void _cexit();

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    internal unsafe static extern void Sleep(uint milliseconds);

    [DllImport("", EntryPoint = "", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    internal unsafe static extern void abort();

    [SuppressUnmanagedCodeSecurity]
    [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.Unmanaged)]
    internal unsafe static extern void __security_init_cookie();

    // Method definitions
    internal static unsafe void constructOptimizeGroupInterfaceInstance()
    {
        // This and the similar forwarders below call ha() first and ignore its result, then reach
        // the service through Instance on each call instead of keeping a reference.
        ha();
        OptimizeWizardService.Instance.ShowOptimizeGroupWindow();
    }

    internal static unsafe void closeOptimizeGroupWindow()
    {
        ha();
        OptimizeWizardService.Instance.CloseOptimizeGroupWindow();
    }

    internal static unsafe void closeWindow()
    {
        ha();
        OptimizeWizardService.Instance.CloseWindow();
    }

    internal static unsafe void destroyContainer(std.m* container)
    {
        // Each destroyContainer overload reinterprets its pointer as another std type (m→ad, n→ac,
        // o→ab, p→aa, q→z) and passes it to the routine that the matching destroyAllocator
        // overload also uses, so the two sets must stay paired.
        im((std.ad*)container);
    }

    internal static unsafe void destroyContainer(std.n* container)
    {
        il((std.ac*)container);
    }

    internal static unsafe void destroyContainer(std.o* container)
    {
        ik((std.ab*)container);
    }

    internal static unsafe void destroyContainer(std.p* container)
    {
        ij((std.aa*)container);
    }

    internal static unsafe void destroyContainer(std.q* container)
    {
        ii((std.z*)container);
    }

    internal static unsafe void setProgressCompleted([MarshalAs(UnmanagedType.U1)] bool complete)
    {
        ha();
        // Bool parameters in these forwarders are marshaled as one byte (U1), so native callers
        // pass a single byte where 0 means false and nonzero means true.
        OptimizeWizardService.Instance.SetProgressCompleted(complete);
    }

    internal static unsafe void setProgressBar(double progress)
    {
        ha();
        // No clamping happens here; a value such as 1.5 reaches the service unchanged.
        OptimizeWizardService.Instance.SetProgressBar(progress);
    }

    internal static unsafe void setCancelInProgress([MarshalAs(UnmanagedType.U1)] bool cancel)
    {
        ha();
        OptimizeWizardService.Instance.SetCancelInProgress(cancel);
    }

    internal static unsafe void setIsRunning([MarshalAs(UnmanagedType.U1)] bool running)
    {
        ha();
        OptimizeWizardService.Instance.SetIsRunning(running);
    }

    internal static unsafe void setAllFeature([MarshalAs(UnmanagedType.U1)] bool allFeature)
    {
        ha();
        OptimizeWizardService.Instance.SetAllFeature(allFeature);
    }

    internal static unsafe void setSelectedFeature([MarshalAs(UnmanagedType.U1)] bool selectedFeature)
    {
        ha();
        OptimizeWizardService.Instance.SetSelectedFeature(selectedFeature);
    }

    internal static unsafe void setInsertDimensionAtEnd([MarshalAs(UnmanagedType.U1)] bool end)
    {
        ha();
        OptimizeWizardService.Instance.SetInsertDimensionAtEnd(end);
    }

    internal static unsafe void setInsertDimensionAsSoonAsPossible([MarshalAs(UnmanagedType.U1)] bool asap)
    {
        ha();
        OptimizeWizardService.Instance.SetInsertDimensionAsSoonAsPossible(asap);
    }

    internal static unsafe void setAddTips([MarshalAs(UnmanagedType.U1)] bool addTips)
    {
        ha();
        OptimizeWizardService.Instance.SetAddTips(addTips);
    }

    internal static unsafe void setUseOnlyDefinedTips([MarshalAs(UnmanagedType.U1)] bool onlyDefinedTips)
    {
        ha();
        OptimizeWizardService.Instance.SetUseOnlyDefinedTips(onlyDefinedTips);
    }

    internal static unsafe void setAskIfTipNotFound([MarshalAs(UnmanagedType.U1)] bool tipNotFound)
    {
        ha();
        OptimizeWizardService.Instance.SetAskIfTipNotFound(tipNotFound);
    }

    internal static unsafe void setFilterTips([MarshalAs(UnmanagedType.U1)] bool filterTips)
    {
        ha();
        OptimizeWizardService.Instance.SetFilterTips(filterTips);
    }

    internal static unsafe void setFilterAngle(double filterAngle)
    {
        ha();
        // The angle is forwarded with no range check or unit conversion in this method.
        OptimizeWizardService.Instance.SetFilterAngle(filterAngle);
    }

    internal static unsafe void setSortFeatures([MarshalAs(UnmanagedType.U1)] bool sort)
    {
        ha();
        OptimizeWizardService.Instance.SetSortFeatures(sort);
    }

    internal static unsafe void setSortFeaturesInsideGroups([MarshalAs(UnmanagedType.U1)] bool sort)
    {
        ha();
        OptimizeWizardService.Instance.SetSortFeaturesInsideGroups(sort);
    }

    internal static unsafe void setSavingsIndicators(std.h _savings)
    {
        // Unlike the plain forwarders, this one passes ha()'s return value to hf along with the
        // struct, which is taken by value.
        hf(ha(), _savings);
    }

    internal static unsafe void setGroupList(std.v* groupList)
    {
        // Same shape as setSavingsIndicators: ha()'s result and the raw list pointer go to hi, and
        // the pointer is not checked for null here.
        hi(ha(), groupList);
    }

    internal static unsafe void setTipChangeAStepCommand(double stepA)
    {
        ha();
        // Steps A, B and C each have a separate entry point, and each forwards one double
        // unchanged.
        OptimizeWizardService.Instance.SetTipChangeAStepCommand(stepA);
    }

    internal static unsafe void setTipChangeBStepCommand(double stepB)
    {
        ha();
        OptimizeWizardService.Instance.SetTipChangeBStepCommand(stepB);
    }

    internal static unsafe void setTipChangeCStepCommand(double stepC)
    {
        ha();
        OptimizeWizardService.Instance.SetTipChangeCStepCommand(stepC);
    }

    internal static unsafe void setCAngleDefined([MarshalAs(UnmanagedType.U1)] bool value)
    {
        ha();
        OptimizeWizardService.Instance.SetCAngleDefined(value);
    }

    internal static unsafe void setMaximumTipAValue(double value)
    {
        ha();
        // Minimum, maximum and current tip values are sent one at a time, and nothing here checks
        // that minimum ≤ value ≤ maximum, so callers control consistency and order.
        OptimizeWizardService.Instance.SetMaximumTipAValue(value);
    }

    internal static unsafe void setMaximumTipBValue(double value)
    {
        ha();
        OptimizeWizardService.Instance.SetMaximumTipBValue(value);
    }

    internal static unsafe void setMaximumTipCValue(double value)
    {
        ha();
        OptimizeWizardService.Instance.SetMaximumTipCValue(value);
    }

    internal static unsafe void setMinimumTipAValue(double value)
    {
        ha();
        OptimizeWizardService.Instance.SetMinimumTipAValue(value);
    }

    internal static unsafe void setMinimumTipBValue(double value)
    {
        ha();
        OptimizeWizardService.Instance.SetMinimumTipBValue(value);
    }

    internal static unsafe void setMinimumTipCValue(double value)
    {
        ha();
        OptimizeWizardService.Instance.SetMinimumTipCValue(value);
    }

    internal static unsafe void setTipAValue(double value)
    {
        ha();
        OptimizeWizardService.Instance.SetTipAValue(value);
    }

    internal static unsafe void setTipBValue(double value)
    {
        ha();
        OptimizeWizardService.Instance.SetTipBValue(value);
    }

    internal static unsafe void setTipCValue(double value)
    {
        ha();
        OptimizeWizardService.Instance.SetTipCValue(value);
    }

    internal static unsafe void setProbeDialogOpen([MarshalAs(UnmanagedType.U1)] bool open)
    {
        ha();
        OptimizeWizardService.Instance.SetProbeDialogOpen(open);
    }

    internal static unsafe void registerAtExit()
    {
        // _atexit_m receives the address of gz as a function pointer.
        _atexit_m(&gz);
    }

    internal static unsafe void deleteDialogService(std.w* holder)
    {
        // The holder's first eight bytes are read as the owned OptimizeDialogService pointer.
        OptimizeDialogService* value = (OptimizeDialogService*)(*(long*)holder);
        if (value != null)
        {
            // io runs on the object before delete frees it with size 1792; a null pointer skips
            // both, so an empty holder is accepted. The holder itself keeps its old value.
            io(value);
            delete((void*)value, 1792UL);
        }
    }

    internal static unsafe void destroyAllocator(std.u* allocator)
    {
        // These overloads forward to the same routines as destroyContainer and releaseIfAllocated;
        // only std.u is recast, to std.am, and the others pass through unchanged.
        je((std.am*)allocator);
    }

    internal static unsafe void destroyAllocator(std.s* allocator)
    {
        ig(allocator);
    }

    internal static unsafe void destroyAllocator(std.r* allocator)
    {
        ih(allocator);
    }

    internal static unsafe void destroyAllocator(std.z* allocator)
    {
        ii(allocator);
    }

    internal static unsafe void destroyAllocator(std.aa* allocator)
    {
        ij(allocator);
    }

    internal static unsafe void destroyAllocator(std.ab* allocator)
    {
        ik(allocator);
    }

    internal static unsafe void destroyAllocator(std.ac* allocator)
    {
        il(allocator);
    }

    internal static unsafe void destroyAllocator(std.ad* allocator)
    {
        im(allocator);
    }

    internal static unsafe void destroyAllocator(std.am* allocator)
    {
        je(allocator);
    }

    /// <summary>
    /// Left empty because uint elements need no per-element cleanup, so the range and allocator are
    /// ignored.
    /// </summary>
    internal static unsafe void destroyRange(uint* _First, uint* _Last, std.an* _Al)
    {
    }

    internal static unsafe void releaseIfAllocated(std.ao* holder)
    {
        // The holder's first eight bytes hold a pointer; zero means nothing is held and the call
        // does nothing, otherwise je receives it as std.am*.
        if ((ulong)(*(long*)holder) != 0)
        {
            je((std.am*)(ulong)(*(long*)holder));
        }
    }

    internal static unsafe void releaseIfAllocated(std.ap* holder)
    {
        if ((ulong)(*(long*)holder) != 0)
        {
            ih((std.r*)(ulong)(*(long*)holder));
        }
    }

    internal static unsafe void releaseIfAllocated(std.aq* holder)
    {
        if ((ulong)(*(long*)holder) != 0)
        {
            ig((std.s*)(ulong)(*(long*)holder));
        }
    }

    internal static unsafe void resetDialogService(std.w* holder, OptimizeDialogService* ptr)
    {
        // The old pointer is read and the new one stored before the old object is torn down, so
        // the holder already refers to ptr while io and delete run; passing null leaves the holder
        // empty.
        OptimizeDialogService* value = (OptimizeDialogService*)(*(long*)holder);
        *(long*)holder = (long)ptr;
        if (value != null)
        {
            io(value);
            delete((void*)value, 1792UL);
        }
    }

    internal static unsafe uint* allocateUInts(std.an* _This, ulong _Count)
    {
        // 4611686018427387903 is 2^62 − 1, the largest count whose byte size (count × 4) fits in
        // 64 bits; larger counts call lh before the multiplication.
        if (_Count > 4611686018427387903UL)
        {
            lh();
        }
        ulong num = _Count * 4UL;
        void* ptr;
        // Byte sizes of 4096 or more go to kz, smaller non-zero sizes go to @new, and zero returns
        // null without allocating. For example, 1000 uints (4000 bytes) use @new, and 1024 uints
        // (4096 bytes) use kz.
        if (num >= 4096)
        {
            ptr = kz(num);
            return (uint*)ptr;
        }
        if (num == 0)
        {
            ptr = null;
            return (uint*)ptr;
        }
        ptr = @new(num);
        return (uint*)ptr;
    }

    internal static unsafe FeatureTypeEnum* allocateFeatureTypes(std.ae* _This, ulong _Count)
    {
        // Same scheme as allocateUInts, with each element counted as four bytes, so the same 2^62
        // − 1 limit applies; for example, 3 entries give 12 bytes through @new.
        if (_Count > 4611686018427387903UL)
        {
            lh();
        }
        ulong num = _Count * 4UL;
        void* ptr;
        if (num >= 4096)
        {
            ptr = kz(num);
            return (FeatureTypeEnum*)ptr;
        }
        if (num == 0)
        {
            ptr = null;
            return (FeatureTypeEnum*)ptr;
        }
        ptr = @new(num);
        return (FeatureTypeEnum*)ptr;
    }

    internal static unsafe std.l* allocateNodes(std.af* _This, ulong _Count)
    {
        // 576460752303423487 is 2^59 − 1, the largest count for which count × 32 fits in 64 bits.
        // For example, 127 nodes (4064 bytes) use @new, and 128 nodes (4096 bytes) are the first
        // to use kz.
        if (_Count > 576460752303423487UL)
        {
            lh();
        }
        ulong num = _Count * 32UL;
        void* ptr;
        if (num >= 4096)
        {
            ptr = kz(num);
            return (std.l*)ptr;
        }
        if (num == 0)
        {
            ptr = null;
            return (std.l*)ptr;
        }
        ptr = @new(num);
        return (std.l*)ptr;
    }

    internal static unsafe void destroyTrivial(std.at* value)
    {
    }

    internal static unsafe ulong maxSize(std.l* value)
    {
        // Returns this constant whatever the argument, and the parameter is not read.
        return 9223372036854775806UL;
    }

    internal static unsafe char* allocateChars(std.al* _This, ulong _Count)
    {
        // The 2^63 − 1 limit keeps count × 2 within 64 bits; for example, 2047 chars (4094 bytes)
        // use @new and 2048 chars (4096 bytes) use kz.
        if (_Count > 9223372036854775807UL)
        {
            lh();
        }
        ulong num = _Count * 2UL;
        void* ptr;
        if (num >= 4096)
        {
            ptr = kz(num);
            return (char*)ptr;
        }
        if (num == 0)
        {
            ptr = null;
            return (char*)ptr;
        }
        ptr = @new(num);
        return (char*)ptr;
    }

    /// <summary>
    /// Like the other destroyTrivial overloads, this has nothing to release.
    /// </summary>
    internal static unsafe void destroyTrivial(std.au._Bxty* value)
    {
    }

    internal static unsafe void destroyTrivial(std.av* value)
    {
    }

    internal static unsafe void freeHandle(msclr.interop.details.be* handle)
    {
        // Frees the pointer stored in the handle's first eight bytes with the one-argument
        // nativeFree; the stored value itself is left unchanged.
        nativeFree((void*)(*(long*)handle));
    }

    [DebuggerStepThrough]
    [SecurityCritical]
    internal static unsafe ValueType getLockHandle()
    {
        if (lockHandle != null)
        {
            // The stored pointer is the IntPtr form of a GCHandle; returning it boxed as ValueType
            // lets null stand for no handle.
            IntPtr ptr = new IntPtr(lockHandle);
            return (ValueType)GCHandle.FromIntPtr(ptr);
        }
        else
        {
            return null;
        }
    }

    [DebuggerStepThrough]
    [SecurityCritical]
    internal static unsafe void setLockObject(object value)
    {
        // lockHandle is cleared first, and then lx receives the new object.
        lockHandle = null;
        lx(value);
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool isLockInitialized()
    {
        // The lock counts as existing exactly when ly returns non-null.
        return ly() != null;
    }

    [DebuggerStepThrough]
    [SecurityCritical]
    internal static void addLockReference()
    {
        // The first reference creates a fresh object and restarts the count at 0, so no count from
        // an earlier lock carries over. The count then rises, to 1 for that first caller.
        if (!isLockInitialized())
        {
            setLockObject(new object());
            lockReferenceCount = 0;
        }
        int num = lockReferenceCount;
        lockReferenceCount = num + 1;
    }

    [DebuggerStepThrough]
    [SecurityCritical]
    internal static void removeLockReference()
    {
        int num = lockReferenceCount;
        lockReferenceCount = num - 1;
        // Only reaching exactly 0 triggers lz.
        if (lockReferenceCount == 0)
        {
            lz();
        }
    }

    [DebuggerStepThrough]
    [SecurityCritical]
    internal static void enterLock()
    {
        // Callers that may run before the lock exists should use tryEnterGlobalLock, which checks
        // isLockInitialized first.
        Monitor.Enter(ly());
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    internal static void exitLock()
    {
        Monitor.Exit(ly());
    }

    [DebuggerStepThrough]
    [SecurityCritical]
    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool tryEnterGlobalLock()
    {
        // Returns false without blocking when no lock object exists; a true result means the
        // monitor was entered and must be paired with tryExitGlobalLock.
        bool result = false;
        if (isLockInitialized())
        {
            enterLock();
            result = true;
        }
        return result;
    }

    [DebuggerStepThrough]
    [SecurityCritical]
    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool tryExitGlobalLock()
    {
        bool result = false;
        if (isLockInitialized())
        {
            exitLock();
            result = true;
        }
        return result;
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool allocateGlobalLock()
    {
        // Adding the reference first creates the lock object when needed, so the result reports
        // whether one exists afterwards.
        addLockReference();
        return isLockInitialized();
    }

    [DebuggerStepThrough]
    [SecurityCritical]
    internal static void releaseGlobalLock()
    {
        // Pairs with allocateGlobalLock; each call removes one reference.
        removeLockReference();
    }

    [DebuggerStepThrough]
    [SecurityCritical]
    internal static unsafe int _initatexit_m()
    {
        bool flag = true;
        int result = 0;
        // The list is created only after lock allocation succeeds; otherwise nothing is set and 0
        // is returned.
        if (allocateGlobalLock() == flag)
        {
            // 256 bytes hold 32 eight-byte function pointers, which is why fn becomes 32. fm and
            // fq both start at the encoded block, so the list begins empty.
            IntPtr ptr2 = Marshal.AllocHGlobal(256);
            fm = (delegate*<void>*)EncodePointer(ptr2.ToPointer());
            fq = fm;
            fn = 32UL;
            result = 1;
        }
        return result;
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    internal static unsafe int _initatexit_app_domain()
    {
        bool flag = true;
        // Same setup as _initatexit_m but for the application-domain fields, except that it
        // returns 1 even when lock allocation fails and nothing is set.
        if (allocateGlobalLock() == flag)
        {
            IntPtr ptr2 = Marshal.AllocHGlobal(256);
            __onexitbegin_app_domain = (delegate*<void>*)EncodePointer(ptr2.ToPointer());
            __onexitend_app_domain = __onexitbegin_app_domain;
            __exit_list_size_app_domain = 32UL;
        }
        return 1;
    }

    internal static void throwNestedModuleLoadException(Exception innerException, Exception nestedException)
    {
        // Carries both the failure that stopped loading and the one raised during cleanup, so
        // neither is lost.
        throw new ModuleLoadExceptionHandlerException("A nested exception occurred after the primary exception that caused the C++ module to fail to load.\n", innerException, nestedException);
    }

    internal static void throwModuleLoadException(string errorMessage)
    {
        throw new ModuleLoadException(errorMessage);
    }

    internal static void throwModuleLoadException(string errorMessage, Exception innerException)
    {
        throw new ModuleLoadException(errorMessage, innerException);
    }

    internal static void registerModuleUninitializer(EventHandler handler)
    {
        // registerUnloadEvents adds onDomainUnload through this method.
        ModuleUninitializer._ModuleUninitializer.AddHandler(handler);
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool __scrt_is_safe_for_managed_code()
    {
        uint native_dllmain_reason = __scrt_native_dllmain_reason;
        // Any reason other than 0 or 1, such as 2 or 3, counts as safe and returns true.
        if (native_dllmain_reason == 0U || native_dllmain_reason == 1U)
        {
            return false;
        }
        return true;
    }

    [SecuritySafeCritical]
    internal static unsafe int keepAliveCallback(void* cookie)
    {
        // The cookie is ignored and the result is always 0.
        GC.KeepAlive(int.MaxValue);
        return 0;
    }

    [SecuritySafeCritical]
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool shouldInitializeNative()
    {
        // True when mq holds and fy is unset, or when mr holds, ge is unset and the native startup
        // state is still uninitialized; either branch alone is enough.
        return (mq() && !fy) || (mr() && !ge && __scrt_current_native_startup_state == __scrt_native_startup_state.uninitialized);
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool isNativeFlagSet()
    {
        return fw;
    }

    internal static void resetModuleInitialized()
    {
        moduleInitialized = 0;
    }

    internal static void resetUnloadHandled()
    {
        unloadHandled = 0;
    }

    internal static void resetInitializationFlag()
    {
        initializationFlag = false;
    }

    internal static void resetStartupProgressC()
    {
        startupProgressC = (Progress)0;
    }

    internal static void resetStartupProgressA()
    {
        startupProgressA = (Progress)0;
    }

    internal static void resetStartupProgressD()
    {
        startupProgressD = (Progress)0;
    }

    internal static void resetStartupProgressB()
    {
        startupProgressB = (Progress)0;
    }

    [SecuritySafeCritical]
    internal static unsafe void initializeDefaultDomain(LanguageSupport* languageSupport)
    {
        // The message is stored before mu runs, so a failure raised after this point is reported
        // with this text when it is read back through getHandleMessage.
        setHandleMessage((bf*)languageSupport, "The C++ module failed to load while attempting to initialize the default appdomain.\n");
        mu();
    }

    [DebuggerStepThrough]
    [SecurityCritical]
    internal static unsafe void registerUnloadEvents(LanguageSupport* languageSupport)
    {
        // Replaces the failure text first, so an error during registration reports this message
        // and not the earlier one.
        setHandleMessage((bf*)languageSupport, "The C++ module failed to load during registration for the unload events.\n");
        registerModuleUninitializer(new EventHandler(onDomainUnload));
    }

    [SecurityCritical]
    internal static void runAppExitCallbacks()
    {
        _app_exit_callback();
    }

    [SecurityCritical]
    internal static unsafe int exitCallback(void* cookie)
    {
        // After _exit_callback, fy is cleared. If gb is set, _cexit runs, the native startup state
        // returns to uninitialized and gb is cleared. ge is cleared in every case, and the result
        // is always 0.
        _exit_callback();
        fy = false;
        if (gb)
        {
            _cexit();
            __scrt_current_native_startup_state = __scrt_native_startup_state.uninitialized;
            gb = false;
        }
        ge = false;
        return 0;
    }

    [ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
    [SecurityCritical]
    [PrePrepareMethod]
    internal static void onDomainUnload(object sender, EventArgs e)
    {
        // Both tests are needed: nothing happens before the module is initialized, and the
        // exchange lets only the first unload event through.
        if (moduleInitialized != 0 && Interlocked.Exchange(ref unloadHandled, 1) == 0)
        {
            // fz is decremented atomically, and only the caller that brings it to 0 calls nl,
            // after the app exit callbacks have run. For example, if fz is 2, the first unload
            // leaves 1 and skips nl.
            bool lastReference = Interlocked.Decrement(ref fz) == 0;
            runAppExitCallbacks();
            if (lastReference)
            {
                nl();
            }
        }
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    [ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
    internal static unsafe void cleanupAfterFailedLoad(LanguageSupport* languageSupport, Exception innerException)
    {
        try
        {
            // Undoes the increment from initializeLanguageSupport using the same sequence as
            // onDomainUnload, but without the moduleInitialized and unloadHandled checks.
            bool lastReference = Interlocked.Decrement(ref fz) == 0;
            runAppExitCallbacks();
            if (lastReference)
            {
                nl();
            }
        }
        catch (Exception nestedException)
        {
            // A failure during cleanup is rethrown with the original failure attached; a throw
            // that is not an Exception lands in the bare catch and is wrapped with a null nested
            // exception.
            throwNestedModuleLoadException(innerException, nestedException);
        }
        catch
        {
            throwNestedModuleLoadException(innerException, null);
        }
    }

    [SecurityCritical]
    internal static unsafe LanguageSupport* constructLanguageSupport(LanguageSupport* languageSupport)
    {
        // Allocates the GCHandle that setHandleMessage and getHandleMessage rely on. This must run
        // before either of them, and destructLanguageSupport frees it.
        allocateGCHandle((bf*)languageSupport);
        return languageSupport;
    }

    [SecurityCritical]
    internal static unsafe void destructLanguageSupport(LanguageSupport* languageSupport)
    {
        freeGCHandle((bf*)languageSupport);
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    [ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
    internal static unsafe void initializeLanguageSupport(LanguageSupport* languageSupport)
    {
        bool countRaised = false;
        RuntimeHelpers.PrepareConstrainedRegions();
        try
        {
            // The message is stored before any work, so a failure anywhere below can report it.
            setHandleMessage((bf*)languageSupport, "The C++ module failed to load.\n");
            RuntimeHelpers.PrepareConstrainedRegions();
            // The increment sits in a finally of a constrained region so that it cannot be
            // interrupted partway. countRaised then records exactly whether it happened.
            try
            {
            }
            finally
            {
                Interlocked.Increment(ref fz);
                countRaised = true;
            }
            // ni runs only after the count has been raised, so a failure inside it always takes
            // the cleanup path.
            ni(languageSupport);
        }
        catch (Exception innerException)
        {
            // Cleanup runs only when the increment happened, which keeps fz balanced; the
            // ModuleLoadException then carries the message last stored in the handle. If cleanup
            // itself throws, its nested exception escapes instead.
            if (countRaised)
            {
                cleanupAfterFailedLoad(languageSupport, innerException);
            }
            throwModuleLoadException(getHandleMessage((bf*)languageSupport), innerException);
        }
        catch
        {
            if (countRaised)
            {
                cleanupAfterFailedLoad(languageSupport, null);
            }
            throwModuleLoadException(getHandleMessage((bf*)languageSupport), null);
        }
    }

    [SecuritySafeCritical]
    internal static unsafe string getHandleMessage(bf* handle)
    {
        // The handle's first eight bytes hold a GCHandle as an integer, and its target is cast to
        // string, so a target that is not a string throws InvalidCastException.
        IntPtr intPtr = new IntPtr(*(long*)handle);
        GCHandle gchandle = (GCHandle)intPtr;
        return (string)gchandle.Target;
    }

    [DebuggerStepThrough]
    [SecurityCritical]
    internal static unsafe bf* setHandleMessage(bf* handle, string message)
    {
        IntPtr intPtr = new IntPtr(*(long*)handle);
        GCHandle gchandle = (GCHandle)intPtr;
        // Replaces the target in place, so the handle value in the struct stays the same.
        gchandle.Target = message;
        return handle;
    }

    [DebuggerStepThrough]
    [SecurityCritical]
    internal static unsafe void freeGCHandle(bf* handle)
    {
        IntPtr intPtr = new IntPtr(*(long*)handle);
        GCHandle gchandle = (GCHandle)intPtr;
        // The stored value is zeroed after Free, so the freed handle is not read again through
        // this struct.
        gchandle.Free();
        *(long*)handle = 0L;
    }

    [SecuritySafeCritical]
    [DebuggerStepThrough]
    internal static unsafe bf* allocateGCHandle(bf* handle)
    {
        // The handle starts with a null target, so getHandleMessage returns null until a message
        // is set.
        IntPtr intPtr = (IntPtr)GCHandle.Alloc(null);
        *(long*)handle = intPtr.ToInt64();
        return handle;
    }

    [DebuggerStepThrough]
    internal static ModuleHandle getModuleHandle()
    {
        // resolveMethodPointer resolves tokens against this module handle.
        return typeof(ThisModule).Module.ModuleHandle;
    }

    [DebuggerStepThrough]
    [SecurityCritical]
    internal static unsafe delegate*<void*> resolveMethodPointer(delegate*<void*> methodToken)
    {
        // The pointer value is treated as a metadata token: it is truncated to int and resolved to
        // a method in this module, and that method's native entry address is returned, or null
        // when it is zero.
        IntPtr functionPointer = getModuleHandle().ResolveMethodHandle((int)(nint)methodToken).GetFunctionPointer();
        return (functionPointer.ToPointer() == null) ? null : ((delegate*<void*>)functionPointer.ToPointer());
    }
}
