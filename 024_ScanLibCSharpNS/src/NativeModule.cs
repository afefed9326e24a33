/*
 * Bridges managed code and a native library inside one mixed managed and native module. It
 * declares extern entry points for runtime and library routines, adds small helpers that read and
 * write native objects directly at fixed byte offsets through pointer casts, and converts enums
 * value by value between ScanLibCSharpNS and ScanLibNS. Many helpers treat the first eight bytes
 * of an object as a pointer or count and hand the real work to members such as evn, fyh or fxd.
 * The rest loads and unloads the C++ module per application domain, sharing a domain counter,
 * exit-list pointers and an app-domain lock through static fields whose addresses stay fixed.
 */
#pragma warning disable
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Threading;

internal partial class NativeModule
{
	/// <summary>
	/// FixedAddressValueType keeps this static at one address for its whole lifetime, as on every
	/// field below. DomainUnload swaps this flag to 1 with Interlocked.Exchange, so only the first
	/// unload that finds it still 0 runs the teardown. ResetUninitialized sets it back to 0.
	/// </summary>
	[System.Runtime.CompilerServices.FixedAddressValueType]
	internal static int Uninitialized;

	/// <summary>
	/// One of four Progress markers, with InitializedPerAppDomain, InitializedVtables and
	/// InitializedPerProcess. Each of the four has its own Reset method that sets it back to
	/// NotStarted.
	/// </summary>
	[System.Runtime.CompilerServices.FixedAddressValueType]
	internal static d.Progress InitializedNative;

	[System.Runtime.CompilerServices.FixedAddressValueType]
	internal static d.Progress InitializedPerAppDomain;

	/// <summary>
	/// Gate for DomainUnload: while this is 0, an unload event does nothing at all, not even set
	/// Uninitialized.
	/// </summary>
	[System.Runtime.CompilerServices.FixedAddressValueType]
	internal static int Initialized;

	/// <summary>
	/// Cleared by ResetIsDefaultDomain.
	/// </summary>
	[System.Runtime.CompilerServices.FixedAddressValueType]
	internal static bool IsDefaultDomain;

	[System.Runtime.CompilerServices.FixedAddressValueType]
	internal static d.Progress InitializedVtables;

	[System.Runtime.CompilerServices.FixedAddressValueType]
	internal static d.Progress InitializedPerProcess;

	/// <summary>
	/// End of the app-domain exit list. _initatexit_app_domain sets it equal to
	/// __onexitbegin_app_domain, which marks the list as empty.
	/// </summary>
	[System.Runtime.CompilerServices.FixedAddressValueType]
	internal unsafe static delegate*<void>* __onexitend_app_domain;

	/// <summary>
	/// Raw GCHandle value for the app-domain lock. GetAppDomainLock wraps it back into a GCHandle,
	/// or returns null while it is null. SetAppDomainLock clears it before passing the new lock
	/// object to gao.
	/// </summary>
	[System.Runtime.CompilerServices.FixedAddressValueType]
	internal unsafe static void* AppDomainLockHandle;

	/// <summary>
	/// Number of holders of the app-domain lock. AddAppDomainLockRef resets it to 0 when it creates
	/// a new lock and then adds one. RemoveAppDomainLockRef calls gaq once it falls back to 0.
	/// </summary>
	[System.Runtime.CompilerServices.FixedAddressValueType]
	internal static int AppDomainLockRefCount;

	/// <summary>
	/// Capacity of the app-domain exit list, counted in entries. It is set to 32 for a 256-byte
	/// block, which gives 8 bytes per entry.
	/// </summary>
	[System.Runtime.CompilerServices.FixedAddressValueType]
	internal static ulong __exit_list_size_app_domain;

	/// <summary>
	/// Start of the app-domain exit list. It is stored in the form produced by EncodePointer, so
	/// DecodePointer must turn it back into a usable address before it is dereferenced.
	/// </summary>
	[System.Runtime.CompilerServices.FixedAddressValueType]
	internal unsafe static delegate*<void>* __onexitbegin_app_domain;

	/// <summary>
	/// Windows DecodePointer reverses EncodePointer within the same process. It is the only way to
	/// recover an address stored by the exit-list initialisers.
	/// </summary>
	[System.Runtime.InteropServices.DllImport("KERNEL32.dll", EntryPoint = "DecodePointer")]
	[System.Security.SecurityCritical]
	[System.Security.SuppressUnmanagedCodeSecurity]
	[System.Runtime.ConstrainedExecution.ReliabilityContract(System.Runtime.ConstrainedExecution.Consistency.WillNotCorruptState, System.Runtime.ConstrainedExecution.Cer.Success)]
	public static extern unsafe void* DecodePointer(void* _Ptr);

	/// <summary>
	/// Windows EncodePointer, used by _initatexit_m and _initatexit_app_domain before they store
	/// the 256-byte exit-list block.
	/// </summary>
	[System.Runtime.InteropServices.DllImport("KERNEL32.dll", EntryPoint = "EncodePointer")]
	[System.Security.SecurityCritical]
	[System.Security.SuppressUnmanagedCodeSecurity]
	[System.Runtime.ConstrainedExecution.ReliabilityContract(System.Runtime.ConstrainedExecution.Consistency.WillNotCorruptState, System.Runtime.ConstrainedExecution.Cer.Success)]
	public static extern unsafe void* EncodePointer(void* _Ptr);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void __CxxUnregisterExceptionObject(void* p0, int p1);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern int __CxxQueryExceptionSize();

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe int __CxxDetectRethrow(void* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe int __CxxRegisterExceptionObject(void* p0, void* p1);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe int __CxxExceptionFilter(void* p0, void* p1, int p2, void* p3);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe _Cvtvec* GetCvtvec(std._Locinfo* p0, _Cvtvec* p1);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe ushort* GetWideDays(std._Locinfo* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe ushort* GetWideMonths(std._Locinfo* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
	internal static extern unsafe bool IsIosBaseGood(std.ios_base* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe int GetIosFlags(std.ios_base* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe int SetIosFlags(std.ios_base* p0, int p1, int p2);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe long IosPrecision(std.ios_base* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe long IosPrecision(std.ios_base* p0, long p1);

	/// <summary>
	/// ReleaseUniqueLock calls this with the mutex pointer kept in a lock's first eight bytes.
	/// </summary>
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged | System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void UnlockTimedMutex(boost.detail.basic_timed_mutex* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void InitIos(std.ng* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe std.jo* WriteValue(std.jo* p0, uint p1);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe std.jo* WriteValue(std.jo* p0, int p1);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void DestroyOstream(std.jo* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe std.jo* ConstructOstream(std.jo* p0, std.nk* p1, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)] bool p2, int p3);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe std.nk* GetStreamBuffer(std.nm* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void DestroyIos(std.nm* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void DestroyStreamBuffer(std.nk* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe std.ng* InitIosBuffer(std.ng* p0, std.nk* p1, int p2);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe std.nm* ConstructIos(std.nm* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe sbyte GetFill(std.nm* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void SetIosState(std.nm* p0, int p1, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)] bool p2);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe sbyte* GetGptr(std.nk* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void SetGetArea(std.nk* p0, sbyte* p1, sbyte* p2, sbyte* p3);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe sbyte* GetPptr(std.nk* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void SetPutArea(std.nk* p0, sbyte* p1, sbyte* p2, sbyte* p3);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void BumpPut(std.nk* p0, int p1);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe sbyte* GetEback(std.nk* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe sbyte* GetEgptr(std.nk* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe sbyte* GetPbase(std.nk* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe sbyte* GetEpptr(std.nk* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe std.jo* FlushOstream(std.jo* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void OstreamSuffix(std.jo* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe std.jo* GetTie(std.nm* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void SetGetArea(std.nk* p0, sbyte* p1, sbyte* p2);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe std.nk* ConstructStreamBuffer(std.nk* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe sbyte* GetBufferEnd(std.nk* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe int PutChar(std.nk* p0, sbyte p1);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe sbyte GetFill(std.nm* p0, sbyte p1);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe long PutChars(std.nk* p0, sbyte* p1, long p2);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe std.jo* WriteValue(std.jo* p0, ulong p1);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void ThrowOutOfRange(sbyte* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
	internal static extern bool HasUncaughtException();

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void DestroyScanLibFactory(ScanLibNS.SLF* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe ScanLibNS.SLF* ConstructScanLibFactory(ScanLibNS.SLF* p0);

	/// <summary>
	/// GmTime forwards to this unchanged and returns its int result.
	/// </summary>
	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe int _gmtime64_s(tm* p0, long* p1);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe std.ro* ConstructTime(std.ro* p0, long p1);

	/// <summary>
	/// ConstructMarshalBuffer allocates with this. DestroyMarshalBuffer releases the same pointer
	/// through DeleteArray(void*), so the two must stay paired.
	/// </summary>
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged | System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void* AllocateArray(ulong p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void __ExceptionPtrDestroy(void* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void __ExceptionPtrCopy(void* p0, void* p1);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe sbyte* __std_type_info_name(__std_type_info_data* p0, __type_info_node* p1);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void* CreateEventA(_SECURITY_ATTRIBUTES* p0, int p1, int p2, sbyte* p3);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void* LocalFree(void* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe int WideCharToMultiByte(uint p0, uint p1, char* p2, int p3, sbyte* p4, int p5, sbyte* p6, int* p7);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe uint FormatMessageW(uint p0, void* p1, uint p2, uint p3, char* p4, uint p5, sbyte** p6);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe uint FormatMessageA(uint p0, void* p1, uint p2, uint p3, sbyte* p4, uint p5, sbyte** p6);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe sbyte* strncpy(sbyte* p0, sbyte* p1, ulong p2);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe sbyte* strerror(int p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void* memset(void* p0, int p1, ulong p2);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe ulong wcslen(char* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void* memmove(void* p0, void* p1, ulong p2);

	/// <summary>
	/// DuplicateWideString calls this when calloc returns null.
	/// </summary>
	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern void ThrowBadAlloc();

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void* calloc(ulong p0, ulong p1);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void ThrowRuntimeError(sbyte* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void __std_exception_destroy(__std_exception_data* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void __std_exception_copy(__std_exception_data* p0, __std_exception_data* p1);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void _CxxThrowException(void* p0, _s__ThrowInfo* p1);

	/// <summary>
	/// Allocate reaches this through AllocateSmall for requests of 1 to 4095 bytes.
	/// </summary>
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged | System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void* @new(ulong p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern void _invalid_parameter_noinfo_noreturn();

	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged | System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void DeleteArray(void* p0, ulong p1);

	/// <summary>
	/// Sized release used by the Delete helpers. Each passes the fixed byte size of its own type,
	/// for example 168 for ScanLine and 32 for a string.
	/// </summary>
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged | System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void delete(void* p0, ulong p1);

	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged | System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void DeleteArray(void* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void free(void* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void* memcpy(void* p0, void* p1, ulong p2);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void* malloc(ulong p0);

	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged | System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void* _getFiberPtrId();

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern void _cexit();

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern void Sleep(uint p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern void abort();

	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged | System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern void __security_init_cookie();

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe int __FrameUnwindFilter(_EXCEPTION_POINTERS* p0);

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void** __current_exception_context();

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern void terminate();

	[System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void** __current_exception();

	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged | System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern void _Init_thread_wait_v2();

	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged | System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern void _Init_thread_notify();

	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged | System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern void _Init_thread_unlock();

	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged | System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)]
	[System.Security.SuppressUnmanagedCodeSecurity]
	internal static extern void _Init_thread_lock();

	/// <summary>
	/// Returns the constant 3 for every definition. The self pointer is never read.
	/// </summary>
	internal unsafe static int GetDiagnoseDefinitionKind(ScanLibNS.DiagnoseDefinition* self)
	{
		int kind;
		kind = 3;
		return kind;
	}

	/// <summary>
	/// Destruction runs along a chain: DestroySystemError, then DestroySystemErrorBase, then
	/// DestroyRuntimeError, which ends in fxd on the exception base.
	/// </summary>
	internal unsafe static void DestroyIosFailure(std.ios_base.failure* self)
	{
		DestroySystemError((std.system_error*)self);
	}

	/// <summary>
	/// Returns a freshly allocated copy of a zero-terminated UTF-16 string.
	/// </summary>
	internal unsafe static char* DuplicateWideString(char* _Ptr)
	{
		// The +1 counts the terminating zero. For "abc", wcslen gives 3, so length is 4 and calloc
		// provides 4 elements of 2 bytes, 8 bytes in all.
		ulong length = wcslen(_Ptr) + 1uL;
		char* copy = (char*)calloc(length, 2uL);
		// A failed calloc is turned into ThrowBadAlloc, so a null copy is never handed back
		// through the normal path.
		if (copy == null)
		{
			ThrowBadAlloc();
		}
		// Copies length characters, the terminator included, so the copy is already
		// zero-terminated.
		wmemcpy(copy, _Ptr, length);
		return copy;
	}

	/// <summary>
	/// Passes 2048 and 3584 to SetIosFlags and returns the same stream pointer, so the result can
	/// feed the next call in a chain.
	/// </summary>
	internal unsafe static std.ios_base* ApplyHex(std.ios_base* _Iosbase)
	{
		SetIosFlags(_Iosbase, 2048, 3584);
		return _Iosbase;
	}

	/// <summary>
	/// Runs the ScanLine destructor ejh first. It then frees the 168-byte object only when bit 0 of
	/// flags is set: flags 1 destroys and frees, flags 0 destroys and leaves the storage with the
	/// caller. The other Delete helpers follow the same pattern with their own sizes.
	/// </summary>
	internal unsafe static void* DeleteScanLine(ScanLibNS.ScanLine* self, uint flags)
	{
		ejh(self);
		if ((flags & 1u) != 0u)
		{
			delete((void*)self, 168uL);
		}
		return (void*)self;
	}

	/// <summary>
	/// Same destroy-then-maybe-free pattern as DeleteScanLine: ejf runs first, and 88 bytes are
	/// freed only when flags has bit 0 set.
	/// </summary>
	internal unsafe static void* DeleteFrameDescriptor(ScanLibNS.FrameDescriptor* self, uint flags)
	{
		ejf(self);
		if ((flags & 1u) != 0u)
		{
			delete((void*)self, 88uL);
		}
		return (void*)self;
	}

	/// <summary>
	/// Handles the FilePath as std.hm and runs fvd on it. DeleteFilePath and
	/// DestroyPlaybackConfiguration both use this as their teardown.
	/// </summary>
	internal unsafe static void DestroyFilePath(ScanLibNS.FilePath* self)
	{
		fvd((std.hm*)self);
	}

	/// <summary>
	/// Stores the string pointer v in the first eight bytes and returns self. The AddErrorInfo
	/// overloads for boost.hn consume objects built this way.
	/// </summary>
	internal unsafe static boost.hn* InitThrowFunction(boost.hn* self, sbyte* v)
	{
		*((long*)self) = (long)((ulong)((long)v));
		return self;
	}

	internal unsafe static boost.ho* InitThrowFile(boost.ho* self, sbyte* v)
	{
		*((long*)self) = (long)((ulong)((long)v));
		return self;
	}

	/// <summary>
	/// Unlike the two pointer-holding InitThrow helpers above, this stores a 4-byte int in the
	/// first bytes.
	/// </summary>
	internal unsafe static boost.hp* InitThrowLine(boost.hp* self, int v)
	{
		*((int*)self) = v;
		return self;
	}

	internal unsafe static void IgnorePointers(void* first, void* second)
	{
	}

	internal unsafe static void IgnoreException(std.exception* exception)
	{
	}

	/// <summary>
	/// A zero first word means no control block is attached. ReleaseSharedCount and the copying
	/// InitSharedCount both test for that 0 before touching the control block.
	/// </summary>
	internal unsafe static boost.detail.shared_count* InitSharedCount(boost.detail.shared_count* self)
	{
		*((long*)self) = 0L;
		return self;
	}

	/// <summary>
	/// Calls ekb on the control block only when one is attached, so a count built by the zeroing
	/// InitSharedCount is released without any call.
	/// </summary>
	internal unsafe static void ReleaseSharedCount(boost.detail.shared_count* self)
	{
		if (*((long*)self) != 0L)
		{
			ekb((boost.detail.sp_counted_base*)(*((long*)self)));
		}
	}

	/// <summary>
	/// Copy initialisation: takes r's control-block pointer and calls eka on it only when it is
	/// nonzero. An empty source therefore yields an empty copy without any call.
	/// </summary>
	[System.Runtime.CompilerServices.SpecialName]
	internal unsafe static boost.detail.shared_count* InitSharedCount(boost.detail.shared_count* self, boost.detail.shared_count* r)
	{
		*((long*)self) = *((long*)r);
		if (*((long*)self) != 0L)
		{
			eka((boost.detail.sp_counted_base*)(*((long*)self)));
		}
		return self;
	}

	/// <summary>
	/// Exchanges the two control-block pointers without calling eka or ekb, so neither block's
	/// count changes. Only the ownership moves between the two counts.
	/// </summary>
	internal unsafe static void SwapSharedCount(boost.detail.shared_count* self, boost.detail.shared_count* r)
	{
		boost.detail.sp_counted_base* sp_counted_base = (boost.detail.sp_counted_base*)(*((long*)r));
		*((long*)r) = (long)((ulong)(*((long*)self)));
		*((long*)self) = (long)((ulong)sp_counted_base);
	}

	/// <summary>
	/// Weak counterpart of the copying InitSharedCount. It copies the pointer and calls ekc, not
	/// eka, when the pointer is nonzero.
	/// </summary>
	[System.Runtime.CompilerServices.SpecialName]
	internal unsafe static boost.detail.weak_count* InitWeakCount(boost.detail.weak_count* self, boost.detail.weak_count* r)
	{
		*((long*)self) = *((long*)r);
		if (*((long*)self) != 0L)
		{
			ekc((boost.detail.sp_counted_base*)(*((long*)self)));
		}
		return self;
	}

	internal unsafe static void DestroyBoostBadWeakPtr(boost.bad_weak_ptr* self)
	{
		fxd((std.exception*)self);
	}

	internal static void IgnoreAnyPointers(boost.detail.sp_any_pointer first, boost.detail.sp_any_pointer second, boost.detail.sp_any_pointer third)
	{
	}

	/// <summary>
	/// Each gregorian error type here, bad_weekday, bad_day_of_year, bad_day_of_month, bad_year and
	/// bad_month, is torn down as an out_of_range. That runs DestroyOutOfRange, then
	/// DestroyLogicError, then fxd.
	/// </summary>
	internal unsafe static void DestroyBadWeekday(boost.gregorian.bad_weekday* self)
	{
		DestroyOutOfRange((std.out_of_range*)self);
	}

	internal unsafe static void DestroyBadDayOfYear(boost.gregorian.bad_day_of_year* self)
	{
		DestroyOutOfRange((std.out_of_range*)self);
	}

	internal unsafe static void DestroyBadDayOfMonth(boost.gregorian.bad_day_of_month* self)
	{
		DestroyOutOfRange((std.out_of_range*)self);
	}

	internal unsafe static void DestroyBadYear(boost.gregorian.bad_year* self)
	{
		DestroyOutOfRange((std.out_of_range*)self);
	}

	internal unsafe static void DestroyBadMonth(boost.gregorian.bad_month* self)
	{
		DestroyOutOfRange((std.out_of_range*)self);
	}

	/// <summary>
	/// Both numeric overflow types go through DestroyBadNumericCast, then DestroyBadCast, and end
	/// in fxd.
	/// </summary>
	internal unsafe static void DestroyNegativeOverflow(boost.numeric.negative_overflow* self)
	{
		DestroyBadNumericCast((boost.numeric.bad_numeric_cast*)self);
	}

	internal unsafe static void DestroyPositiveOverflow(boost.numeric.positive_overflow* self)
	{
		DestroyBadNumericCast((boost.numeric.bad_numeric_cast*)self);
	}

	internal unsafe static void DestroyBadNumericCast(boost.numeric.bad_numeric_cast* self)
	{
		DestroyBadCast((std.bad_cast*)self);
	}

	/// <summary>
	/// Any nonzero ev counts as a failure, whatever the category. So ev 0 gives false and ev -1 or
	/// 5 gives true.
	/// </summary>
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
	internal unsafe static bool CategoryFailed(boost.system.error_category* self, int ev)
	{
		int result;
		if (ev != 0)
		{
			result = 1;
		}
		else
		{
			result = 0;
		}
		return result != 0;
	}

	/// <summary>
	/// Ignores self and lets elo write the message for ev into the caller's buffer of len bytes,
	/// returning elo's pointer.
	/// </summary>
	internal unsafe static sbyte* GenericCategoryMessage(boost.system.detail.generic_error_category* self, int ev, sbyte* buffer, ulong len)
	{
		return elo(ev, buffer, len);
	}

	internal unsafe static boost.system.detail.generic_value_tag* InitGenericValueTag(boost.system.detail.generic_value_tag* self, int v)
	{
		*((int*)self) = v;
		return self;
	}

	/// <summary>
	/// Compares the int values first. The two categories are fetched through elu and compared with
	/// elm only when the values match, so different values never reach the category check.
	/// </summary>
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
	internal unsafe static bool ConditionEquals(boost.system.error_condition* lhs, boost.system.error_condition* rhs)
	{
		if (*((int*)lhs) == *((int*)rhs))
		{
			boost.system.error_category* rightCategory = elu(rhs);
			if (elm(elu(lhs), rightCategory))
			{
				return true;
			}
		}
		return false;
	}

	/// <summary>
	/// Packs s above p: s is shifted left 10 bits and OR-ed with p. For p = 9 and s = 1 the result
	/// is 1024 | 9 = 1033. A p of 1024 or more would overlap s's bits.
	/// </summary>
	internal static ushort MakeLanguageId(ushort p, ushort s)
	{
		return (ushort)((uint)s << 10 | p);
	}

	/// <summary>
	/// Always returns 0.
	/// </summary>
	internal static uint GetLanguageId()
	{
		return 0u;
	}

	/// <summary>
	/// Hands the pointer kept in the first eight bytes to LocalFree. The field is not cleared
	/// afterwards.
	/// </summary>
	internal unsafe static void FreeLocalMemory(boost.system.detail.local_free* self)
	{
		LocalFree((void*)(*((long*)self)));
	}

	/// <summary>
	/// Maps an error number to another code through a fixed table and returns -1 when ev has no
	/// entry.
	/// </summary>
	internal static int SystemErrorToErrno(int ev)
	{
		// Reduces a negative ev to its low 16 bits when bits 16 to 28 hold 7. For -2147024891
		// (0x80070005), (ev >> 16) & 8191 is 7, so ev becomes 5, which the switch maps to 13. Any
		// other negative value stays negative.
		if (ev < 0 && (ev >> 16 & 8191) == 7)
		{
			ev &= 65535;
		}
		// Stacked case labels share one result; for example 5, 12, 16, 19, 32, 82, 998 and 10013
		// all return 13. No case is negative, so a negative ev left unreduced above falls to the
		// default.
		switch (ev)
		{
		case 0:
			return 0;
		case 1:
			return 40;
		case 2:
		case 3:
			return 2;
		case 4:
		case 10024:
			return 24;
		case 5:
		case 12:
		case 16:
		case 19:
		case 32:
		case 82:
		case 998:
		case 10013:
			return 13;
		case 6:
		case 123:
		case 131:
		case 267:
		case 10022:
			return 22;
		case 8:
		case 14:
			return 12;
		case 15:
		case 20:
		case 55:
			return 19;
		case 17:
			return 18;
		case 21:
		case 1237:
			return 11;
		case 25:
		case 29:
		case 30:
		case 110:
		case 1011:
		case 1012:
		case 1013:
			return 5;
		case 33:
		case 212:
			return 39;
		case 39:
		case 112:
			return 28;
		case 50:
			return 129;
		case 80:
		case 183:
			return 17;
		case 111:
		case 10063:
			return 38;
		case 142:
		case 170:
		case 2401:
		case 2404:
			return 16;
		case 145:
			return 41;
		case 995:
			return 105;
		case 1236:
		case 10053:
			return 106;
		case 10004:
			return 4;
		case 10009:
			return 9;
		case 10014:
			return 14;
		case 10035:
			return 140;
		case 10036:
			return 112;
		case 10037:
			return 103;
		case 10038:
			return 128;
		case 10039:
			return 109;
		case 10040:
			return 115;
		case 10041:
			return 136;
		case 10042:
			return 123;
		case 10043:
			return 135;
		case 10045:
			return 130;
		case 10047:
			return 102;
		case 10048:
			return 100;
		case 10049:
			return 101;
		case 10050:
			return 116;
		case 10051:
			return 118;
		case 10052:
			return 117;
		case 10054:
			return 108;
		case 10055:
			return 119;
		case 10056:
			return 113;
		case 10057:
			return 126;
		case 10060:
			return 138;
		case 10061:
			return 107;
		case 10065:
			return 110;
		default:
			return -1;
		}
	}

	/// <summary>
	/// Same shape as GenericCategoryMessage, but the message comes from ema.
	/// </summary>
	internal unsafe static sbyte* SystemCategoryMessage(boost.system.detail.system_error_category* self, int ev, sbyte* buffer, ulong len)
	{
		return ema(ev, buffer, len);
	}

	/// <summary>
	/// Fills the caller-provided condition with ev and this category through elt, then returns that
	/// same pointer rather than a new object.
	/// </summary>
	internal unsafe static boost.system.error_condition* DefaultErrorCondition(boost.system.error_category* self, boost.system.error_condition* condition, int ev)
	{
		elt(condition, ev, self);
		return condition;
	}

	/// <summary>
	/// The &amp;&amp; means emj is evaluated only when elm finds the code's category equal to self.
	/// So a code from another category is never compared by value.
	/// </summary>
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
	internal unsafe static bool CategoryEquivalent(boost.system.error_category* self, boost.system.error_code* code, int condition)
	{
		int result;
		if (elm(self, emk(code)) && emj(code) == condition)
		{
			result = 1;
		}
		else
		{
			result = 0;
		}
		return result != 0;
	}

	/// <summary>
	/// Only reinterprets the boost attribute pointer as the native struct pointer. The structure's
	/// contents are not converted or copied.
	/// </summary>
	internal unsafe static void* CreateEventAnsi(boost.winapi._SECURITY_ATTRIBUTES* lpEventAttributes, int bManualReset, int bInitialState, sbyte* lpName)
	{
		return CreateEventA((_SECURITY_ATTRIBUTES*)lpEventAttributes, bManualReset, bInitialState, lpName);
	}

	/// <summary>
	/// Creates the event with no security attributes, casting the type and state enums to the int
	/// flags CreateEventA expects.
	/// </summary>
	internal unsafe static void* CreateNamedEvent(sbyte* mutex_name, boost.detail.win32.event_type type, boost.detail.win32.initial_event_state state)
	{
		void* result = CreateEventAnsi(null, (int)type, (int)state, mutex_name);
		return result;
	}

	internal unsafe static void DestroyBadOptionalAccess(std.bad_optional_access* self)
	{
		fxd((std.exception*)self);
	}

	/// <summary>
	/// Treats the thread data as a std.iq shared pointer and delegates to MoveAssignSharedPtr.
	/// </summary>
	[System.Runtime.CompilerServices.SpecialName]
	internal unsafe static boost.detail.im* MoveAssignThreadData(boost.detail.im* self, boost.detail.im* other)
	{
		MoveAssignSharedPtr((std.iq*)self, (std.iq*)other);
		return self;
	}

	internal unsafe static void DestroyThreadData(boost.detail.im* self)
	{
		DestroySharedPtr((std.iq*)self);
	}

	/// <summary>
	/// Copies the single int that makes up the reseter.
	/// </summary>
	[System.Runtime.CompilerServices.SpecialName]
	internal unsafe static boost.thread_detail.default_barrier_reseter* CopyBarrierReseter(boost.thread_detail.default_barrier_reseter* self, boost.thread_detail.default_barrier_reseter* other)
	{
		*((int*)self) = *((int*)other);
		return self;
	}

	/// <summary>
	/// Both InitExceptionPtr overloads hand the target and source to esa. This one takes a boost.jb
	/// source directly.
	/// </summary>
	internal unsafe static boost.exception_ptr* InitExceptionPtr(boost.exception_ptr* self, boost.jb* ptr)
	{
		esa((boost.jb*)self, ptr);
		return self;
	}

	internal unsafe static void DestroyExceptionPtr(boost.exception_ptr* self)
	{
		env((boost.jb*)self);
	}

	[System.Runtime.CompilerServices.SpecialName]
	internal unsafe static boost.exception_ptr* InitExceptionPtr(boost.exception_ptr* self, boost.exception_ptr* other)
	{
		esa((boost.jb*)self, (boost.jb*)other);
		return self;
	}

	internal unsafe static void DestroyStdExceptionPtrWrapper(boost.exception_detail.std_exception_ptr_wrapper* self)
	{
		DestroyStdExceptionPtr((std.exception_ptr*)self);
	}

	/// <summary>
	/// Assignment goes through hps, unlike the two InitExceptionPtr overloads, which use esa.
	/// </summary>
	internal unsafe static boost.exception_ptr* AssignExceptionPtr(boost.exception_ptr* self, boost.exception_ptr* other)
	{
		hps((boost.jb*)self, (boost.jb*)other);
		return self;
	}

	/// <summary>
	/// The four future and promise error types below all end here, then go through
	/// DestroyLogicError to fxd.
	/// </summary>
	internal unsafe static void DestroyFutureError(boost.future_error* self)
	{
		DestroyLogicError((std.logic_error*)self);
	}

	internal unsafe static void DestroyBrokenPromise(boost.broken_promise* self)
	{
		DestroyFutureError((boost.future_error*)self);
	}

	internal unsafe static void DestroyFutureAlreadyRetrieved(boost.future_already_retrieved* self)
	{
		DestroyFutureError((boost.future_error*)self);
	}

	internal unsafe static void DestroyPromiseAlreadySatisfied(boost.promise_already_satisfied* self)
	{
		DestroyFutureError((boost.future_error*)self);
	}

	internal unsafe static void DestroyPromiseMoved(boost.promise_moved* self)
	{
		DestroyFutureError((boost.future_error*)self);
	}

	/// <summary>
	/// The tag is ignored; the in-place tag objects carry no data, so self is returned untouched.
	/// The same holds for InitInPlaceIf.
	/// </summary>
	internal unsafe static boost.optional_ns.in_place_init_t* InitInPlace(boost.optional_ns.in_place_init_t* self, boost.optional_ns.in_place_init_t.init_tag tag)
	{
		return self;
	}

	internal unsafe static boost.optional_ns.in_place_init_if_t* InitInPlaceIf(boost.optional_ns.in_place_init_if_t* self, boost.optional_ns.in_place_init_if_t.init_tag tag)
	{
		return self;
	}

	/// <summary>
	/// A zero first word marks the function as empty, which is exactly what FunctionBaseEmpty
	/// tests.
	/// </summary>
	internal unsafe static boost.function_base* InitFunctionBase(boost.function_base* self)
	{
		*((long*)self) = 0L;
		return self;
	}

	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
	internal unsafe static bool FunctionBaseEmpty(boost.function_base* self)
	{
		int result;
		if (*((long*)self) == 0L)
		{
			result = 1;
		}
		else
		{
			result = 0;
		}
		return result != 0;
	}

	/// <summary>
	/// Bit 0 of the stored word is a flag packed next to the manager pointer. For the word 0x1001
	/// this returns true, and GetFunctionManager gives 0x1000.
	/// </summary>
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
	internal unsafe static bool FunctionBaseHasTrivialCopy(boost.function_base* self)
	{
		return (uint)(*((long*)self) & 1L) != 0u;
	}

	internal unsafe static void DestroyBadFunctionCall(boost.bad_function_call* self)
	{
		DestroyRuntimeError((std.runtime_error*)self);
	}

	[System.Runtime.CompilerServices.SpecialName]
	internal unsafe static boost.serialization.version_type* CopyVersionType(boost.serialization.version_type* self, boost.serialization.version_type* t_)
	{
		*((int*)self) = *((int*)t_);
		return self;
	}

	/// <summary>
	/// Writing 1 to the first byte marks the guard as dismissed.
	/// </summary>
	internal unsafe static void DismissScopeGuard(boost.multi_index.detail.scope_guard_impl_base* self)
	{
		*((sbyte*)self) = 1;
	}

	/// <summary>
	/// Copies the dismissed byte and then dismisses the source, so at most the new guard is left
	/// active.
	/// </summary>
	[System.Runtime.CompilerServices.SpecialName]
	internal unsafe static boost.multi_index.detail.scope_guard_impl_base* CopyScopeGuard(boost.multi_index.detail.scope_guard_impl_base* self, boost.multi_index.detail.scope_guard_impl_base* other)
	{
		*((byte*)self) = *((byte*)other);
		DismissScopeGuard(other);
		return self;
	}

	/// <summary>
	/// Copies the eight-byte size value.
	/// </summary>
	[System.Runtime.CompilerServices.SpecialName]
	internal unsafe static boost.serialization.collection_size_type* CopyCollectionSize(boost.serialization.collection_size_type* self, boost.serialization.collection_size_type* t_)
	{
		*((long*)self) = *((long*)t_);
		return self;
	}

	/// <summary>
	/// Nothing is copied; the helper has no state.
	/// </summary>
	[System.Runtime.CompilerServices.SpecialName]
	internal unsafe static boost.multi_index.detail.unbounded_helper* CopyUnboundedHelper(boost.multi_index.detail.unbounded_helper* self, boost.multi_index.detail.unbounded_helper* other)
	{
		return self;
	}

	/// <summary>
	/// Plain casts like this one rely on both enums using the same numbers. A C# enum cast does not
	/// check membership, so an unknown native value arrives unchanged as a number. Most ToManaged
	/// and ToNative pairs below work the same way.
	/// </summary>
	internal static ScanLibCSharpNS.CSFwCompatibility ToManaged(ScanLibNS.FwCompatibility cmp)
	{
		return (ScanLibCSharpNS.CSFwCompatibility)cmp;
	}

	internal static ScanLibCSharpNS.CSMiuEventKind ToManaged(ScanLibNS.MiuEventKind kind)
	{
		return (ScanLibCSharpNS.CSMiuEventKind)kind;
	}

	internal static ScanLibCSharpNS.CSMiuEventType ToManaged(ScanLibNS.MiuEventType kind)
	{
		return (ScanLibCSharpNS.CSMiuEventType)kind;
	}

	internal static ScanLibCSharpNS.CSMSensorStatus ToManaged(ScanLibNS.MSensorStatus kind)
	{
		return (ScanLibCSharpNS.CSMSensorStatus)kind;
	}

	internal static ScanLibNS.MSensorStatus ToNative(ScanLibCSharpNS.CSMSensorStatus sensorStatus)
	{
		return (ScanLibNS.MSensorStatus)sensorStatus;
	}

	internal static ScanLibCSharpNS.CSProbeType ToManaged(ScanLibNS.ProbeType kind)
	{
		return (ScanLibCSharpNS.CSProbeType)kind;
	}

	internal static ScanLibCSharpNS.CSSensorEventType ToManaged(ScanLibNS.SensorEventType ty)
	{
		return (ScanLibCSharpNS.CSSensorEventType)ty;
	}

	internal static ScanLibNS.SystemInfoFormat ToNative(ScanLibCSharpNS.CSSystemInfoFormat format)
	{
		return (ScanLibNS.SystemInfoFormat)format;
	}

	/// <summary>
	/// Destroy-then-maybe-free pattern again, with eji as destructor and 32 bytes freed when bit 0
	/// of flags is set.
	/// </summary>
	internal unsafe static void* DeleteScanLinesResult(ScanLibNS.ScanLinesResult* self, uint flags)
	{
		eji(self);
		if ((flags & 1u) != 0u)
		{
			delete((void*)self, 32uL);
		}
		return (void*)self;
	}

	/// <summary>
	/// Destroy-then-maybe-free pattern, with eil as destructor and a 48-byte Picture.
	/// </summary>
	internal unsafe static void* DeletePicture(ScanLibNS.Picture* self, uint flags)
	{
		eil(self);
		if ((flags & 1u) != 0u)
		{
			delete((void*)self, 48uL);
		}
		return (void*)self;
	}

	/// <summary>
	/// Runs fyh on the event handled as a std.ep, the same routine DeleteString uses as its
	/// destructor.
	/// </summary>
	internal unsafe static void DestroyMiuHealthEvent(ScanLibNS.MiuHealthEvent* self)
	{
		fyh((std.ep*)self);
	}

	/// <summary>
	/// Copies through hpv on both objects handled as std.hm, then returns self for chaining.
	/// </summary>
	internal unsafe static ScanLibNS.FilePath* CopyFilePath(ScanLibNS.FilePath* self, ScanLibNS.FilePath* other)
	{
		hpv((std.hm*)self, (std.hm*)other);
		return self;
	}

	/// <summary>
	/// Initialises through InitListConstIterator, which reaches ResetIterator and zeroes the node
	/// pointer.
	/// </summary>
	internal unsafe static std.jq* InitListIterator(std.jq* self)
	{
		InitListConstIterator((std.jr*)self);
		return self;
	}

	internal unsafe static std.jr* InitListConstIterator(std.jr* self)
	{
		ResetIterator((std.jt*)self);
		return self;
	}

	/// <summary>
	/// Tears down the configuration through DestroyFilePath alone, treating its start as a
	/// FilePath.
	/// </summary>
	internal unsafe static void DestroyPlaybackConfiguration(ScanLibNS.PlaybackConfiguration* self)
	{
		DestroyFilePath((ScanLibNS.FilePath*)self);
	}

	internal static ScanLibNS.SLT ToNative(ScanLibCSharpNS.CSScanLibType t)
	{
		return (ScanLibNS.SLT)t;
	}

	internal static ScanLibCSharpNS.CSScanLibType ToManaged(ScanLibNS.SLT t)
	{
		return (ScanLibCSharpNS.CSScanLibType)t;
	}

	/// <summary>
	/// Only CSSwitch.On maps to On. Every other value, including numbers outside the enum, maps to
	/// Off, so the result is always one of the two.
	/// </summary>
	internal static ScanLibNS.Switch ToNative(ScanLibCSharpNS.CSSwitch onState)
	{
		ScanLibNS.Switch result;
		if (onState == ScanLibCSharpNS.CSSwitch.On)
		{
			result = ScanLibNS.Switch.On;
		}
		else
		{
			result = ScanLibNS.Switch.Off;
		}
		return result;
	}

	/// <summary>
	/// Mirror of the CSSwitch conversion: only native On gives On, everything else gives Off.
	/// </summary>
	internal static ScanLibCSharpNS.CSSwitch ToManaged(ScanLibNS.Switch onState)
	{
		ScanLibCSharpNS.CSSwitch result;
		if (onState == ScanLibNS.Switch.On)
		{
			result = ScanLibCSharpNS.CSSwitch.On;
		}
		else
		{
			result = ScanLibCSharpNS.CSSwitch.Off;
		}
		return result;
	}

	internal static ScanLibCSharpNS.CSMiuHealthState ToManaged(ScanLibNS.MiuHealthState miuHealthState)
	{
		return (ScanLibCSharpNS.CSMiuHealthState)miuHealthState;
	}

	internal static ScanLibNS.ProbeType ToNative(ScanLibCSharpNS.CSProbeType probeType)
	{
		return (ScanLibNS.ProbeType)probeType;
	}

	internal static ScanLibCSharpNS.CSMiuHealthEventType ToManaged(ScanLibNS.MiuHealthEventType kind)
	{
		return (ScanLibCSharpNS.CSMiuHealthEventType)kind;
	}

	internal static ScanLibCSharpNS.CSMiuHealthCheckExecution ToManaged(ScanLibNS.MiuHealthCheckExecution check)
	{
		return (ScanLibCSharpNS.CSMiuHealthCheckExecution)check;
	}

	internal static ScanLibNS.LanType ToNative(ScanLibCSharpNS.CSLanType lt)
	{
		return (ScanLibNS.LanType)lt;
	}

	internal static ScanLibCSharpNS.CSLanType ToManaged(ScanLibNS.LanType lt)
	{
		return (ScanLibCSharpNS.CSLanType)lt;
	}

	internal static ScanLibCSharpNS.CSScanLibStatus ToManaged(ScanLibNS.ScanLibStatus v)
	{
		return (ScanLibCSharpNS.CSScanLibStatus)v;
	}

	internal static ScanLibNS.ScanLibStatus ToNative(ScanLibCSharpNS.CSScanLibStatus v)
	{
		return (ScanLibNS.ScanLibStatus)v;
	}

	internal static ScanLibCSharpNS.CSBufferStrategy ToManaged(ScanLibNS.BufferStrategy v)
	{
		return (ScanLibCSharpNS.CSBufferStrategy)v;
	}

	internal static ScanLibNS.BufferStrategy ToNative(ScanLibCSharpNS.CSBufferStrategy v)
	{
		return (ScanLibNS.BufferStrategy)v;
	}

	internal static ScanLibCSharpNS.CSReturnCode ToManaged(ScanLibNS.ReturnCode v)
	{
		return (ScanLibCSharpNS.CSReturnCode)v;
	}

	internal static ScanLibNS.ReturnCode ToNative(ScanLibCSharpNS.CSReturnCode v)
	{
		return (ScanLibNS.ReturnCode)v;
	}

	internal static ScanLibNS.ImagerGain ToNative(ScanLibCSharpNS.CSImagerGain ig)
	{
		return (ScanLibNS.ImagerGain)ig;
	}

	internal static ScanLibCSharpNS.CSImagerGain ToManaged(ScanLibNS.ImagerGain ig)
	{
		return (ScanLibCSharpNS.CSImagerGain)ig;
	}

	internal static ScanLibNS.ImageDecimationMode ToNative(ScanLibCSharpNS.CSImageDecimationMode dm)
	{
		return (ScanLibNS.ImageDecimationMode)dm;
	}

	internal static ScanLibCSharpNS.CSImageDecimationMode ToManaged(ScanLibNS.ImageDecimationMode idm)
	{
		return (ScanLibCSharpNS.CSImageDecimationMode)idm;
	}

	internal static ScanLibNS.Severity ToNative(ScanLibCSharpNS.Severity om)
	{
		return (ScanLibNS.Severity)om;
	}

	internal static ScanLibCSharpNS.Severity ToManaged(ScanLibNS.Severity om)
	{
		return (ScanLibCSharpNS.Severity)om;
	}

	internal static ScanLibNS.LogLevel ToNative(ScanLibCSharpNS.CSLoggingLevel om)
	{
		return (ScanLibNS.LogLevel)om;
	}

	internal static ScanLibCSharpNS.CSLoggingLevel ToManaged(ScanLibNS.LogLevel om)
	{
		return (ScanLibCSharpNS.CSLoggingLevel)om;
	}

	internal static ScanLibNS.SensorStatus ToNative(ScanLibCSharpNS.CSSensorStatus om)
	{
		return (ScanLibNS.SensorStatus)om;
	}

	internal static ScanLibCSharpNS.CSSensorStatus ToManaged(ScanLibNS.SensorStatus om)
	{
		return (ScanLibCSharpNS.CSSensorStatus)om;
	}

	internal static ScanLibNS.SynchronisationMode ToNative(ScanLibCSharpNS.CSSynchronisationMode om)
	{
		return (ScanLibNS.SynchronisationMode)om;
	}

	internal static ScanLibCSharpNS.CSSynchronisationMode ToManaged(ScanLibNS.SynchronisationMode om)
	{
		return (ScanLibCSharpNS.CSSynchronisationMode)om;
	}

	internal static ScanLibNS.ExposureMode ToNative(ScanLibCSharpNS.CSExposureMode em)
	{
		return (ScanLibNS.ExposureMode)em;
	}

	internal static ScanLibCSharpNS.CSExposureMode ToManaged(ScanLibNS.ExposureMode em)
	{
		return (ScanLibCSharpNS.CSExposureMode)em;
	}

	/// <summary>
	/// Translates by name through the switch. Any value without a case, including undefined
	/// numbers, yields DatasetId.None. The reverse ToManaged below is a plain cast, so the two
	/// directions do not treat unknown values alike.
	/// </summary>
	internal static ScanLibNS.DatasetId ToNative(ScanLibCSharpNS.DataSetId dataSet)
	{
		ScanLibNS.DatasetId result = ScanLibNS.DatasetId.None;
		switch (dataSet)
		{
		case ScanLibCSharpNS.DataSetId.CalibrationCoefficientList:
			result = ScanLibNS.DatasetId.CalibrationCoefficientList;
			break;
		case ScanLibCSharpNS.DataSetId.CalibrationCoefficientListAlt:
			result = ScanLibNS.DatasetId.CalibrationCoefficientListAlt;
			break;
		case ScanLibCSharpNS.DataSetId.SensorConfiguration:
			result = ScanLibNS.DatasetId.SensorConfiguration;
			break;
		case ScanLibCSharpNS.DataSetId.OAMSCustomInformation:
			result = ScanLibNS.DatasetId.OAMSCustomInformation;
			break;
		}
		return result;
	}

	internal static ScanLibCSharpNS.DataSetId ToManaged(ScanLibNS.DatasetId did)
	{
		return (ScanLibCSharpNS.DataSetId)did;
	}

	internal static ScanLibNS.ScannerImageSensorCalibration ToNative(ScanLibCSharpNS.CSScannerImageSensorCalibration step)
	{
		return (ScanLibNS.ScannerImageSensorCalibration)step;
	}

	/// <summary>
	/// Only MC and MF are recognised; every other value, including undefined numbers, becomes
	/// FanType.Off.
	/// </summary>
	internal static ScanLibNS.FanType ToNativeFanType(ScanLibCSharpNS.CSFanType type)
	{
		ScanLibNS.FanType result;
		if (type != ScanLibCSharpNS.CSFanType.MC)
		{
			if (type != ScanLibCSharpNS.CSFanType.MF)
			{
				result = ScanLibNS.FanType.Off;
			}
			else
			{
				result = ScanLibNS.FanType.MF;
			}
		}
		else
		{
			result = ScanLibNS.FanType.MC;
		}
		return result;
	}

	/// <summary>
	/// The initial Off is overwritten on every branch. As in ToNativeFanType, anything other than
	/// MC or MF ends as Off.
	/// </summary>
	internal static ScanLibCSharpNS.CSFanType ToManagedFanType(ScanLibNS.FanType type)
	{
		ScanLibCSharpNS.CSFanType result = ScanLibCSharpNS.CSFanType.Off;
		if (type != ScanLibNS.FanType.MC)
		{
			if (type != ScanLibNS.FanType.MF)
			{
				result = ScanLibCSharpNS.CSFanType.Off;
			}
			else
			{
				result = ScanLibCSharpNS.CSFanType.MF;
			}
		}
		else
		{
			result = ScanLibCSharpNS.CSFanType.MC;
		}
		return result;
	}

	internal static ScanLibNS.CallbackRc ToNative(ScanLibCSharpNS.CSCallbackRC rc)
	{
		return (ScanLibNS.CallbackRc)rc;
	}

	internal static ScanLibCSharpNS.CSCallbackRC ToManaged(ScanLibNS.CallbackRc rc)
	{
		return (ScanLibCSharpNS.CSCallbackRC)rc;
	}

	/// <summary>
	/// Only PNG is singled out; every other value, including undefined numbers, gives Bmp. No
	/// reverse conversion is declared here.
	/// </summary>
	internal static ScanLibNS.ImageFileFormat ToNative(ScanLibCSharpNS.CSImageFileFormat ffmt)
	{
		ScanLibNS.ImageFileFormat result = ScanLibNS.ImageFileFormat.Bmp;
		if (ffmt == ScanLibCSharpNS.CSImageFileFormat.PNG)
		{
			result = ScanLibNS.ImageFileFormat.Png;
		}
		return result;
	}

	internal static ScanLibNS.DataPathItem ToNative(ScanLibCSharpNS.CSDataPathItem kind)
	{
		return (ScanLibNS.DataPathItem)kind;
	}

	internal static ScanLibCSharpNS.CSDataPathItem ToManaged(ScanLibNS.DataPathItem kind)
	{
		return (ScanLibCSharpNS.CSDataPathItem)kind;
	}

	internal static ScanLibNS.SensorType ToNative(ScanLibCSharpNS.CSSensorType ty)
	{
		return (ScanLibNS.SensorType)ty;
	}

	internal static ScanLibCSharpNS.CSSensorType ToManaged(ScanLibNS.SensorType ty)
	{
		return (ScanLibCSharpNS.CSSensorType)ty;
	}

	internal static ScanLibNS.FilterStep ToNative(ScanLibCSharpNS.CSFilterStep id)
	{
		return (ScanLibNS.FilterStep)id;
	}

	internal static ScanLibCSharpNS.CSFilterStep ToManaged(ScanLibNS.FilterStep id)
	{
		return (ScanLibCSharpNS.CSFilterStep)id;
	}

	internal static ScanLibNS.FilterStepStatus ToNative(ScanLibCSharpNS.CSFilterStepStatus status)
	{
		return (ScanLibNS.FilterStepStatus)status;
	}

	internal static ScanLibCSharpNS.CSFilterStepStatus ToManaged(ScanLibNS.FilterStepStatus status)
	{
		return (ScanLibCSharpNS.CSFilterStepStatus)status;
	}

	/// <summary>
	/// Initialises through eug on the iterator viewed as std.jt.
	/// </summary>
	internal unsafe static std.js* InitStringListIterator(std.js* self)
	{
		eug((std.jt*)self);
		return self;
	}

	/// <summary>
	/// Yields the address 16 bytes past the current node, which GetStringListValue treats as the
	/// stored string.
	/// </summary>
	internal unsafe static std.ep* DereferenceStringListIterator(std.js* self)
	{
		return GetStringListValue((std.jt*)self);
	}

	/// <summary>
	/// Negates IteratorEquals, which compares only the node pointers, so two iterators over the
	/// same node count as equal.
	/// </summary>
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
	internal unsafe static bool StringListIteratorNotEquals(std.jt* self, std.jt* _Right)
	{
		int result;
		if (!IteratorEquals(self, _Right))
		{
			result = 1;
		}
		else
		{
			result = 0;
		}
		return result != 0;
	}

	internal unsafe static std.jt* ResetIterator(std.jt* self)
	{
		*((long*)self) = 0L;
		return self;
	}

	/// <summary>
	/// Builds the end iterator from the list's first eight bytes as its node, with a null list.
	/// AdoptIterator ignores the list argument anyway, so only the node pointer is stored.
	/// </summary>
	internal unsafe static std.js* StringListEnd(std.ju* self, std.js* iterator)
	{
		ConstructStringListIterator(iterator, (std.ny*)(*((long*)self)), null);
		return iterator;
	}

	internal unsafe static void TidyStringList(std.ju* self)
	{
		TidyStringListNodes(self);
	}

	/// <summary>
	/// The allocator and list are set up through ConstructStringListPair first, and only then does
	/// eui run on the list.
	/// </summary>
	internal unsafe static std.ju* ConstructStringList(std.ju* self)
	{
		std._Zero_then_variadic_args_t tag = default(std._Zero_then_variadic_args_t);
		ConstructStringListPair((std.qv*)self, tag);
		eui(self);
		return self;
	}

	internal unsafe static ScanLibNS.Edge* DereferenceEdgeListIterator(std.jv* self)
	{
		return GetEdgeListValue((std.jw*)self);
	}

	/// <summary>
	/// Edge counterpart of the string-list check: true only when the two node pointers differ.
	/// </summary>
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
	internal unsafe static bool EdgeListIteratorNotEquals(std.jw* self, std.jw* _Right)
	{
		int result;
		if (!EdgeIteratorEquals(self, _Right))
		{
			result = 1;
		}
		else
		{
			result = 0;
		}
		return result != 0;
	}

	/// <summary>
	/// Unlike StringListEnd, this passes the list itself, run through ForwardEdgeList, which
	/// returns its argument. The pointer then stops at AdoptIterator, which keeps nothing.
	/// </summary>
	internal unsafe static std.jv* EdgeListEnd(std.jx* self, std.jv* iterator)
	{
		std.ob* list = ForwardEdgeList((std.ob*)self);
		long head = *((long*)self);
		ConstructEdgeListIterator(iterator, (std.oa*)head, list);
		return iterator;
	}

	internal unsafe static void TidyEdgeList(std.jx* self)
	{
		TidyEdgeListNodes(self);
	}

	/// <summary>
	/// Same two-step construction as ConstructStringList, ending with euo.
	/// </summary>
	internal unsafe static std.jx* ConstructEdgeList(std.jx* self)
	{
		std._Zero_then_variadic_args_t tag = default(std._Zero_then_variadic_args_t);
		ConstructEdgeListPair((std.qw*)self, tag);
		euo(self);
		return self;
	}

	/// <summary>
	/// Initialises through eur on the iterator viewed as std.jz.
	/// </summary>
	internal unsafe static std.jy* InitMiuEventListIterator(std.jy* self)
	{
		eur((std.jz*)self);
		return self;
	}

	internal unsafe static ScanLibNS.MiuEvent* DereferenceMiuEventListIterator(std.jy* self)
	{
		return GetMiuEventListValue((std.jz*)self);
	}

	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
	internal unsafe static bool MiuEventListIteratorNotEquals(std.jz* self, std.jz* _Right)
	{
		int result;
		if (!MiuEventIteratorEquals(self, _Right))
		{
			result = 1;
		}
		else
		{
			result = 0;
		}
		return result != 0;
	}

	/// <summary>
	/// Head node from the list's first eight bytes and a null list, as in StringListEnd.
	/// </summary>
	internal unsafe static std.jy* MiuEventListEnd(std.ka* self, std.jy* iterator)
	{
		ConstructMiuEventListIterator(iterator, (std.oc*)(*((long*)self)), null);
		return iterator;
	}

	internal unsafe static void TidyMiuEventList(std.ka* self)
	{
		TidyMiuEventListNodes(self);
	}

	/// <summary>
	/// Same two-step construction as ConstructStringList, ending with euu.
	/// </summary>
	internal unsafe static std.ka* ConstructMiuEventList(std.ka* self)
	{
		std._Zero_then_variadic_args_t tag = default(std._Zero_then_variadic_args_t);
		ConstructMiuEventListPair((std.qx*)self, tag);
		euu(self);
		return self;
	}

	/// <summary>
	/// Reads the first eight bytes as an int pointer. The pointed-to value is not read.
	/// </summary>
	internal unsafe static int* GetIntPointer(std.eo* self)
	{
		return (int*)(*((long*)self));
	}

	internal unsafe static void DestroyScanLibSPtr(std.kb* self)
	{
		euw((std.ox*)self);
	}

	internal unsafe static void DestroyScanLibPtr(std.jp* self)
	{
		eux((std.kc*)self);
	}

	/// <summary>
	/// Calls etk on the target first and only then exj with the source. The MoveAssignHolder
	/// methods below repeat this two-call order with their own routines.
	/// </summary>
	[System.Runtime.CompilerServices.SpecialName]
	internal unsafe static std.jp* MoveAssignScanLibPtr(std.jp* self, std.jp* _Other)
	{
		etk((std.kc*)self);
		exj((std.kc*)self, _Other);
		return self;
	}

	internal unsafe static ScanLibNS.IScanLibInternal* GetScanLibPtr(std.kc* self)
	{
		return (ScanLibNS.IScanLibInternal*)(*((long*)self));
	}

	internal unsafe static void DestroyMiuPtr(std.kd* self)
	{
		euy((std.oy*)self);
	}

	[System.Runtime.CompilerServices.SpecialName]
	internal unsafe static std.ke* MoveAssignHolderE(std.ke* self, std.ke* _Other)
	{
		etl((std.oe*)self);
		exk((std.oe*)self, _Other);
		return self;
	}

	[System.Runtime.CompilerServices.SpecialName]
	internal unsafe static std.kf* MoveAssignHolderF(std.kf* self, std.kf* _Other)
	{
		etm((std.of*)self);
		exl((std.of*)self, _Other);
		return self;
	}

	[System.Runtime.CompilerServices.SpecialName]
	internal unsafe static std.kg* MoveAssignHolderG(std.kg* self, std.kg* _Other)
	{
		etn((std.og*)self);
		exm((std.og*)self, _Other);
		return self;
	}

	internal unsafe static void DestroyHolderH(std.kh* self)
	{
		euz((std.oz*)self);
	}

	[System.Runtime.CompilerServices.SpecialName]
	internal unsafe static std.kj* MoveAssignHolderJ(std.kj* self, std.kj* _Other)
	{
		eto((std.oh*)self);
		exn((std.oh*)self, _Other);
		return self;
	}

	[System.Runtime.CompilerServices.SpecialName]
	internal unsafe static std.kk* MoveAssignHolderK(std.kk* self, std.kk* _Other)
	{
		ero((std.kl*)self);
		exo((std.kl*)self, _Other);
		return self;
	}

	[System.Runtime.CompilerServices.SpecialName]
	internal unsafe static std.kn* MoveAssignHolderN(std.kn* self, std.kn* _Other)
	{
		etp((std.oi*)self);
		exp((std.oi*)self, _Other);
		return self;
	}

	/// <summary>
	/// Copying goes through ConstructFunction, which zeroes the target's word before ewi copies f
	/// into it.
	/// </summary>
	[System.Runtime.CompilerServices.SpecialName]
	internal unsafe static boost.je* CopyFunction(boost.je* self, boost.je* f)
	{
		ConstructFunction((boost.jf*)self, (boost.jf*)f);
		return self;
	}

	internal unsafe static void DestroyFunction(boost.jf* self)
	{
		eva(self);
	}

	/// <summary>
	/// Unlocks only when esf reports true. The mutex address is the pointer in the lock's first
	/// eight bytes.
	/// </summary>
	internal unsafe static void ReleaseUniqueLock(boost.il* self)
	{
		if (esf(self))
		{
			UnlockTimedMutex((boost.detail.basic_timed_mutex*)(*((long*)self)));
		}
	}

	internal unsafe static void DestroySharedPtr(std.iq* self)
	{
		eve((std.ir*)self);
	}

	/// <summary>
	/// Calls enm on the target before exr moves _Other in, the same order as the other
	/// move-assignments.
	/// </summary>
	[System.Runtime.CompilerServices.SpecialName]
	internal unsafe static std.iq* MoveAssignSharedPtr(std.iq* self, std.iq* _Other)
	{
		enm((std.ir*)self);
		exr((std.ir*)self, _Other);
		return self;
	}

	/// <summary>
	/// Copies the raw pointer and passes the pointer value itself, as a long, to ene only when it
	/// is nonzero. A null source produces a null copy with no call.
	/// </summary>
	[System.Runtime.CompilerServices.SpecialName]
	internal unsafe static boost.ii* CopyIntrusivePtr(boost.ii* self, boost.ii* rhs)
	{
		*((long*)self) = *((long*)rhs);
		if (*((long*)self) != 0L)
		{
			ene(*((long*)self));
		}
		return self;
	}

	internal unsafe static boost.exception_detail.error_info_container* GetErrorInfoContainer(boost.exception_detail.iu* self)
	{
		return (boost.exception_detail.error_info_container*)(*((long*)self));
	}

	/// <summary>
	/// Runs evg while the old container is still stored, then stores px, then runs evh on the new
	/// value. Swapping the order would apply evg to px instead of the old container.
	/// </summary>
	internal unsafe static void AdoptErrorInfoContainer(boost.exception_detail.iu* self, boost.exception_detail.error_info_container* px)
	{
		evg(self);
		*((long*)self) = (long)((ulong)px);
		evh(self);
	}

	/// <summary>
	/// Assignment reuses AdoptErrorInfoContainer with the raw pointer taken from x.
	/// </summary>
	internal unsafe static boost.exception_detail.iu* AssignRefcountPtr(boost.exception_detail.iu* self, boost.exception_detail.iu* x)
	{
		AdoptErrorInfoContainer(self, (boost.exception_detail.error_info_container*)(*((long*)x)));
		return self;
	}

	/// <summary>
	/// Copy initialisation: takes x's pointer and runs evh, with no evg, because there is no
	/// previous value to give up.
	/// </summary>
	[System.Runtime.CompilerServices.SpecialName]
	internal unsafe static boost.exception_detail.iu* InitRefcountPtr(boost.exception_detail.iu* self, boost.exception_detail.iu* x)
	{
		*((long*)self) = *((long*)x);
		evh(self);
		return self;
	}

	internal unsafe static void DestroyRefcountPtr(boost.exception_detail.iu* self)
	{
		evg(self);
	}

	/// <summary>
	/// Starts with a null container so that a later DestroyRefcountPtr or Adopt has a defined old
	/// value.
	/// </summary>
	internal unsafe static boost.exception_detail.iu* InitRefcountPtr(boost.exception_detail.iu* self)
	{
		*((long*)self) = 0L;
		return self;
	}

	internal unsafe static void DestroyStatisticsPtr(std.en* self)
	{
		evi((std.hl*)self);
	}

	/// <summary>
	/// Runs ejg on the target, then ext with the right-hand pointer passed through
	/// ForwardStatisticsPtr, which returns it unchanged.
	/// </summary>
	internal unsafe static std.en* AssignStatisticsPtr(std.en* self, std.en* _Right)
	{
		ejg((std.hl*)self);
		ext((std.hl*)self, (std.hl*)ForwardStatisticsPtr(_Right));
		return self;
	}

	/// <summary>
	/// Same order as AssignStatisticsPtr, but the second call is exu with _Other directly.
	/// </summary>
	[System.Runtime.CompilerServices.SpecialName]
	internal unsafe static std.en* MoveAssignStatisticsPtr(std.en* self, std.en* _Other)
	{
		ejg((std.hl*)self);
		exu((std.hl*)self, _Other);
		return self;
	}

	internal unsafe static byte* AsBytes(std.et* self)
	{
		return (byte*)self;
	}

	/// <summary>
	/// The C-string form measures _Ptr with fxv, passes the length through ConvertLength, which
	/// returns it unchanged, and assigns through ftw.
	/// </summary>
	internal unsafe static std.ep* AssignString(std.ep* self, sbyte* _Ptr)
	{
		return AssignCString(self, _Ptr);
	}

	internal unsafe static std.ep* AssignString(std.ep* self, std.ep* _Right)
	{
		return ftw(self, _Right);
	}

	internal unsafe static std.ep* AppendString(std.ep* self, sbyte* _Ptr)
	{
		return AppendCString(self, _Ptr);
	}

	/// <summary>
	/// Copy assignment that returns self untouched when the source is the same object.
	/// </summary>
	internal unsafe static std.ep* CopyAssignString(std.ep* self, std.ep* _Right)
	{
		std.ep* result;
		// AddressOfString returns its argument, so this is a plain pointer comparison.
		if (self == AddressOfString(_Right))
		{
			result = self;
		}
		else
		{
			std.qu* leftAllocator = GetStringAllocator(self);
			std.qu* rightAllocator = GetStringAllocator(_Right);
			// fyg runs on the target before fwk copies _Right. PropagateAllocator only evaluates
			// SelectCharAllocator, which returns its argument, so the left allocator is never
			// changed.
			fyg(self);
			PropagateAllocator(leftAllocator, rightAllocator);
			fwk(self, _Right);
			result = self;
		}
		return result;
	}

	internal unsafe static std.js* ConstructStringListIterator(std.js* self, std.ny* node, std.nz* list)
	{
		ResetIterator((std.jt*)self, node, list);
		return self;
	}

	/// <summary>
	/// One level deeper than the other two iterator constructors: ConstructEdgeIteratorBase, then
	/// ResetEdgeIterator.
	/// </summary>
	internal unsafe static std.jv* ConstructEdgeListIterator(std.jv* self, std.oa* node, std.ob* list)
	{
		ConstructEdgeIteratorBase((std.jw*)self, node, list);
		return self;
	}

	internal unsafe static std.jy* ConstructMiuEventListIterator(std.jy* self, std.oc* node, std.od* list)
	{
		ResetMiuEventIterator((std.jz*)self, node, list);
		return self;
	}

	[System.Runtime.CompilerServices.SpecialName]
	internal unsafe static boost.exception_detail.std_exception_ptr_wrapper* CopyStdExceptionPtrWrapper(boost.exception_detail.std_exception_ptr_wrapper* self, boost.exception_detail.std_exception_ptr_wrapper* other)
	{
		fto((std.exception_ptr*)self, (std.exception_ptr*)other);
		return self;
	}

	internal unsafe static std.jw* ConstructEdgeIteratorBase(std.jw* self, std.oa* node, std.ob* list)
	{
		ResetEdgeIterator((std.ow*)self, node, list);
		return self;
	}

	internal unsafe static sbyte* ForwardCString(sbyte* _Val)
	{
		return IdentityCString(_Val);
	}

	/// <summary>
	/// Compares only the first eight bytes, the node pointer, so iterators over the same node are
	/// equal whatever list they came from.
	/// </summary>
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
	internal unsafe static bool IteratorEquals(std.jt* self, std.jt* _Right)
	{
		int result;
		if (*((long*)self) == *((long*)_Right))
		{
			result = 1;
		}
		else
		{
			result = 0;
		}
		return result != 0;
	}

	/// <summary>
	/// The value sits 16 bytes into the node. With 48-byte string-list nodes, that leaves 32 bytes,
	/// the same size DeleteString frees for a string.
	/// </summary>
	internal unsafe static std.ep* GetStringListValue(std.jt* self)
	{
		return (std.ep*)(*((long*)self) + 16L);
	}

	/// <summary>
	/// Stores the node pointer in the first eight bytes. The list pointer goes to AdoptIterator,
	/// which keeps nothing.
	/// </summary>
	internal unsafe static std.jt* ResetIterator(std.jt* self, std.ny* _Pnode, std.nz* _Plist)
	{
		*((long*)self) = (long)((ulong)_Pnode);
		AdoptIterator((std._Iterator_base0*)self, (void*)_Plist);
		return self;
	}

	/// <summary>
	/// Teardown order: OrphanAll (empty), then eyf, then eyg, each given the head pointer read
	/// again from the list's first eight bytes.
	/// </summary>
	internal unsafe static void TidyStringListNodes(std.ju* self)
	{
		std.qd* allocator = GetStringListAllocator(self);
		std.nz* list = (std.nz*)self;
		OrphanAll((std._Container_base0*)list);
		eyf(allocator, (std.ny*)(*((long*)list)));
		eyg(allocator, (std.ny*)(*((long*)list)));
	}

	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
	internal unsafe static bool EdgeIteratorEquals(std.jw* self, std.jw* _Right)
	{
		int result;
		if (*((long*)self) == *((long*)_Right))
		{
			result = 1;
		}
		else
		{
			result = 0;
		}
		return result != 0;
	}

	/// <summary>
	/// The value sits 16 bytes into the node, so a 32-byte edge node holds a 16-byte Edge.
	/// DestroyEdgeListValue is empty, so edges need no teardown.
	/// </summary>
	internal unsafe static ScanLibNS.Edge* GetEdgeListValue(std.jw* self)
	{
		return (ScanLibNS.Edge*)(*((long*)self) + 16L);
	}

	internal unsafe static std.ow* ResetEdgeIterator(std.ow* self, std.oa* _Pnode, std.ob* _Plist)
	{
		*((long*)self) = (long)((ulong)_Pnode);
		AdoptIterator((std._Iterator_base0*)self, (void*)_Plist);
		return self;
	}

	/// <summary>
	/// Same teardown order as TidyStringListNodes, with eyi and eyj on the head pointer.
	/// </summary>
	internal unsafe static void TidyEdgeListNodes(std.jx* self)
	{
		std.qe* allocator = GetEdgeListAllocator(self);
		std.ob* list = (std.ob*)self;
		OrphanAll((std._Container_base0*)list);
		eyi(allocator, (std.oa*)(*((long*)list)));
		eyj(allocator, (std.oa*)(*((long*)list)));
	}

	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
	internal unsafe static bool MiuEventIteratorEquals(std.jz* self, std.jz* _Right)
	{
		int result;
		if (*((long*)self) == *((long*)_Right))
		{
			result = 1;
		}
		else
		{
			result = 0;
		}
		return result != 0;
	}

	/// <summary>
	/// The value sits 16 bytes into the node, so a 112-byte node leaves 96 bytes, the size
	/// DeleteMiuEvent frees.
	/// </summary>
	internal unsafe static ScanLibNS.MiuEvent* GetMiuEventListValue(std.jz* self)
	{
		return (ScanLibNS.MiuEvent*)(*((long*)self) + 16L);
	}

	internal unsafe static std.jz* ResetMiuEventIterator(std.jz* self, std.oc* _Pnode, std.od* _Plist)
	{
		*((long*)self) = (long)((ulong)_Pnode);
		AdoptIterator((std._Iterator_base0*)self, (void*)_Plist);
		return self;
	}

	/// <summary>
	/// Same teardown order as TidyStringListNodes, with eyl and eym on the head pointer.
	/// </summary>
	internal unsafe static void TidyMiuEventListNodes(std.ka* self)
	{
		std.qf* allocator = GetMiuEventListAllocator(self);
		std.od* list = (std.od*)self;
		OrphanAll((std._Container_base0*)list);
		eyl(allocator, (std.oc*)(*((long*)list)));
		eym(allocator, (std.oc*)(*((long*)list)));
	}

	[System.Runtime.CompilerServices.SpecialName]
	internal unsafe static boost.jf* ConstructFunction(boost.jf* self, boost.jf* f)
	{
		InitFunctionBase((boost.function_base*)self);
		ewi(self, f);
		return self;
	}

	/// <summary>
	/// Clears bit 0 with the mask -2 to recover the manager pointer from the packed word. For
	/// 0x1001 this gives 0x1000, and FunctionBaseHasTrivialCopy reads the cleared bit.
	/// </summary>
	internal unsafe static boost.detail.function.pd* GetFunctionManager(boost.jf* self)
	{
		return (boost.detail.function.pd*)(*((long*)self) & -2L);
	}

	/// <summary>
	/// Same copy rule as the other CopyIntrusivePtr overload: copy the pointer, then call ene only
	/// when it is nonzero.
	/// </summary>
	[System.Runtime.CompilerServices.SpecialName]
	internal unsafe static boost.li* CopyIntrusivePtr(boost.li* self, boost.li* rhs)
	{
		*((long*)self) = *((long*)rhs);
		if (*((long*)self) != 0L)
		{
			ene(*((long*)self));
		}
		return self;
	}

	internal unsafe static std.pv* CopyWideAllocator(std.pv* self, std.pv* _Al)
	{
		return self;
	}

	/// <summary>
	/// Appends fxv(_Ptr) bytes through evn. The length passes through ConvertLength, which returns
	/// it unchanged.
	/// </summary>
	internal unsafe static std.ep* AppendCString(std.ep* self, sbyte* _Ptr)
	{
		return evn(self, _Ptr, ConvertLength(fxv(_Ptr)));
	}

	internal static int EofValue()
	{
		return -1;
	}

	/// <summary>
	/// Maps the end-of-file marker to a value that is not it. Any _Meta other than -1 comes back
	/// unchanged. -1 comes back as 0, because EofValue() == 0 is false.
	/// </summary>
	internal static int NotEof(int _Meta)
	{
		int result;
		if (_Meta != EofValue())
		{
			result = _Meta;
		}
		else
		{
			int isZero;
			if (EofValue() == 0)
			{
				isZero = 1;
			}
			else
			{
				isZero = 0;
			}
			result = isZero;
		}
		return result;
	}

	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
	internal static bool IntTypeEquals(int _Left, int _Right)
	{
		int result;
		if (_Left == _Right)
		{
			result = 1;
		}
		else
		{
			result = 0;
		}
		return result != 0;
	}

	/// <summary>
	/// Widens through byte, so a negative char never collides with EofValue: (sbyte)-1 becomes 255,
	/// not -1.
	/// </summary>
	internal static int ToIntType(sbyte _Ch)
	{
		return (byte)_Ch;
	}

	/// <summary>
	/// Keeps only the low 8 bits: 255 becomes -1 and 256 becomes 0.
	/// </summary>
	internal static sbyte ToCharType(int _Meta)
	{
		return (sbyte)_Meta;
	}

	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
	internal static bool CharEquals(sbyte _Left, sbyte _Right)
	{
		int result;
		if (_Left == _Right)
		{
			result = 1;
		}
		else
		{
			result = 0;
		}
		return result != 0;
	}

	/// <summary>
	/// The allocator shares its address with the list, since StringListAllocatorFromPair only
	/// recasts the pair pointer.
	/// </summary>
	internal unsafe static std.qd* GetStringListAllocator(std.ju* self)
	{
		return StringListAllocatorFromPair((std.qv*)self);
	}

	/// <summary>
	/// Asks Allocate for _Count * 48 bytes. StringListNodeBytes checks the product for overflow,
	/// and a count of 0 yields null.
	/// </summary>
	internal unsafe static std.ny* AllocateStringListNodes(std.qd* self, ulong _Count)
	{
		return (std.ny*)Allocate(StringListNodeBytes(_Count));
	}

	internal unsafe static std.qe* GetEdgeListAllocator(std.jx* self)
	{
		return EdgeListAllocatorFromPair((std.qw*)self);
	}

	internal unsafe static std.oa* AllocateEdgeListNodes(std.qe* self, ulong _Count)
	{
		return (std.oa*)Allocate(EdgeListNodeBytes(_Count));
	}

	internal unsafe static std.qf* GetMiuEventListAllocator(std.ka* self)
	{
		return MiuEventListAllocatorFromPair((std.qx*)self);
	}

	internal unsafe static std.oc* AllocateMiuEventListNodes(std.qf* self, ulong _Count)
	{
		return (std.oc*)Allocate(MiuEventListNodeBytes(_Count));
	}

	/// <summary>
	/// Builds a new flag set: 4 when bit 1 is clear, 2 when bit 2 is clear, 8 when bit 8 is set, 16
	/// when bit 4 is set. Mode 1 gives 2, mode 3 gives 0, mode 8 gives 4 | 2 | 8 = 14.
	/// </summary>
	internal static int TranslateOpenMode(int _Mode)
	{
		int translated = 0;
		if ((_Mode & 1) == 0)
		{
			translated |= 4;
		}
		if ((_Mode & 2) == 0)
		{
			translated |= 2;
		}
		if ((_Mode & 8) != 0)
		{
			translated |= 8;
		}
		if ((_Mode & 4) != 0)
		{
			translated |= 16;
		}
		return translated;
	}

	internal unsafe static std.qd* StringListAllocatorFromPair(std.qv* self)
	{
		return (std.qd*)self;
	}

	internal unsafe static std.qe* EdgeListAllocatorFromPair(std.qw* self)
	{
		return (std.qe*)self;
	}

	internal unsafe static std.qf* MiuEventListAllocatorFromPair(std.qx* self)
	{
		return (std.qf*)self;
	}

	/// <summary>
	/// Takes the length from fts and the character pointer from GetStringData, then passes both to
	/// fga.
	/// </summary>
	internal unsafe static std.jo* WriteString(std.jo* _Ostr, std.ep* _Str)
	{
		ulong _Count = fts(_Str);
		sbyte* data = GetStringData(_Str);
		return fga(_Ostr, data, _Count);
	}

	internal unsafe static ScanLibNS.ProcessingStatistics* GetStatistics(std.en* self)
	{
		return GetStatisticsValue((std.hl*)self);
	}

	internal unsafe static ScanLibNS.IScanLibSInternal* GetScanLibS(std.kb* self)
	{
		return GetScanLibSValue((std.ox*)self);
	}

	internal unsafe static ScanLibNS.IMiu* GetMiu(std.kd* self)
	{
		return GetMiuValue((std.oy*)self);
	}

	/// <summary>
	/// The tag is unused and InitStringListAllocator does nothing, so fdj on the list is the only
	/// real step.
	/// </summary>
	internal unsafe static std.qv* ConstructStringListPair(std.qv* self, std._Zero_then_variadic_args_t tag)
	{
		InitStringListAllocator((std.qd*)self);
		fdj((std.nz*)self);
		return self;
	}

	internal unsafe static std.ob* ForwardEdgeList(std.ob* _Val)
	{
		return _Val;
	}

	internal unsafe static std.qw* ConstructEdgeListPair(std.qw* self, std._Zero_then_variadic_args_t tag)
	{
		InitEdgeListAllocator((std.qe*)self);
		fdm((std.ob*)self);
		return self;
	}

	internal unsafe static std.qx* ConstructMiuEventListPair(std.qx* self, std._Zero_then_variadic_args_t tag)
	{
		InitMiuEventListAllocator((std.qf*)self);
		fdp((std.od*)self);
		return self;
	}

	internal unsafe static std.nd* ForwardNd(std.nd* _Val)
	{
		return _Val;
	}

	internal unsafe static std.en* ForwardStatisticsPtr(std.en* _Arg)
	{
		return _Arg;
	}

	/// <summary>
	/// Compares the two stored pointers as unsigned addresses and returns the address of the larger
	/// one. On a tie it returns _Left.
	/// </summary>
	internal unsafe static sbyte** MaxCharPointer(sbyte** _Left, sbyte** _Right)
	{
		sbyte** result;
		if ((ulong)(*((long*)_Left)) < (ulong)(*((long*)_Right)))
		{
			result = _Right;
		}
		else
		{
			result = _Left;
		}
		return result;
	}

	/// <summary>
	/// This and the other Forward, Move, AddressOf and Identity helpers return their argument
	/// unchanged. They exist only to keep call shapes uniform.
	/// </summary>
	internal unsafe static std.ep* ForwardString(std.ep* _Arg)
	{
		return _Arg;
	}

	internal unsafe static std.ep* AddressOfString(std.ep* _Val)
	{
		return _Val;
	}

	internal unsafe static std.ep* MoveString(std.ep* _Val)
	{
		return _Val;
	}

	/// <summary>
	/// Does nothing, so the target allocator is never touched.
	/// </summary>
	internal unsafe static void PropagateAllocatorNone(std.qu* _Left, std.qu* _Right)
	{
	}

	internal unsafe static void PropagateAllocator(std.qu* _Left, std.qu* _Right)
	{
		SelectCharAllocator(_Right);
	}

	internal unsafe static std.jo* ForwardOstream(std.jo* _Val)
	{
		return _Val;
	}

	internal unsafe static sbyte* IdentityCString(sbyte* _Val)
	{
		return _Val;
	}

	internal unsafe static void ConstructStringListNodePointer(std.ny** _Obj, std.ny** value)
	{
		*((long*)@new(8uL, (void*)AddressOfStringListNode(_Obj))) = *((long*)ForwardStringListNode(value));
	}

	internal unsafe static void ConstructEdgeListNodePointer(std.oa** _Obj, std.oa** value)
	{
		*((long*)@new(8uL, (void*)AddressOfEdgeListNode(_Obj))) = *((long*)ForwardEdgeListNode(value));
	}

	internal unsafe static void ConstructMiuEventListNodePointer(std.oc** _Obj, std.oc** value)
	{
		*((long*)@new(8uL, (void*)AddressOfMiuEventListNode(_Obj))) = *((long*)ForwardMiuEventListNode(value));
	}

	/// <summary>
	/// Bytes for _Count string-list nodes of 48 bytes each.
	/// </summary>
	internal static ulong StringListNodeBytes(ulong _Count)
	{
		// 384307168202282325 is the largest count whose product with 48 fits in a ulong, since
		// 18446744073709551615 / 48 rounds down to it. Larger counts go to fxg.
		if (_Count > 384307168202282325uL)
		{
			fxg();
		}
		return _Count * 48uL;
	}

	/// <summary>
	/// Limit 576460752303423487, which is 2^59 - 1, is the largest count that still fits after
	/// multiplying by 32.
	/// </summary>
	internal static ulong EdgeListNodeBytes(ulong _Count)
	{
		if (_Count > 576460752303423487uL)
		{
			fxg();
		}
		return _Count * 32uL;
	}

	/// <summary>
	/// Limit 164703072086692425 is ulong.MaxValue / 112, rounded down.
	/// </summary>
	internal static ulong MiuEventListNodeBytes(ulong _Count)
	{
		if (_Count > 164703072086692425uL)
		{
			fxg();
		}
		return _Count * 112uL;
	}

	/// <summary>
	/// Only fab runs; the copying InitHolderH below runs fab too before fgy.
	/// </summary>
	internal unsafe static std.kh* InitHolderH(std.kh* self)
	{
		fab((std.oz*)self);
		return self;
	}

	[System.Runtime.CompilerServices.SpecialName]
	internal unsafe static std.nc* CopyNc(std.nc* self, std.nc* other)
	{
		return self;
	}

	/// <summary>
	/// Releases _Count * 48 bytes through fyb to match AllocateStringListNodes. The allocator
	/// argument is unused.
	/// </summary>
	internal unsafe static void DeallocateStringListNodes(std.qd* _Al, std.ny* _Ptr, ulong _Count)
	{
		fyb((void*)_Ptr, _Count * 48uL);
	}

	internal unsafe static std.qd* InitStringListAllocator(std.qd* self)
	{
		return self;
	}

	internal unsafe static void DeallocateEdgeListNodes(std.qe* _Al, std.oa* _Ptr, ulong _Count)
	{
		fyb((void*)_Ptr, _Count * 32uL);
	}

	internal unsafe static std.qe* InitEdgeListAllocator(std.qe* self)
	{
		return self;
	}

	internal unsafe static void DeallocateMiuEventListNodes(std.qf* _Al, std.oc* _Ptr, ulong _Count)
	{
		fyb((void*)_Ptr, _Count * 112uL);
	}

	internal unsafe static std.qf* InitMiuEventListAllocator(std.qf* self)
	{
		return self;
	}

	/// <summary>
	/// Reads the first eight bytes as the interface pointer. GetScanLibS and GetMiu reach their
	/// values the same way.
	/// </summary>
	internal unsafe static ScanLibNS.IScanLibSInternal* GetScanLibSValue(std.ox* self)
	{
		return (ScanLibNS.IScanLibSInternal*)(*((long*)self));
	}

	internal unsafe static ScanLibNS.IMiu* GetMiuValue(std.oy* self)
	{
		return (ScanLibNS.IMiu*)(*((long*)self));
	}

	/// <summary>
	/// Runs fab on self first and then fgy with _Right, so the copy starts from freshly built
	/// state.
	/// </summary>
	internal unsafe static std.kh* InitHolderH(std.kh* self, std.kh* _Right)
	{
		fab((std.oz*)self);
		fgy((std.oz*)self, (std.oz*)ForwardHolderH(_Right));
		return self;
	}

	internal unsafe static ScanLibNS.ProcessingStatistics* GetStatisticsValue(std.hl* self)
	{
		return (ScanLibNS.ProcessingStatistics*)(*((long*)self));
	}

	internal unsafe static sbyte* GetStringData(std.ep* self)
	{
		return GetConstBufferPointer((std.pw*)self);
	}

	internal unsafe static void IgnoreRx(boost.rx* self, void* value)
	{
	}

	internal unsafe static c.er* ForwardEr(c.er* _Arg)
	{
		return _Arg;
	}

	internal unsafe static ScanLibNS.FilePath* ForwardFilePath(ScanLibNS.FilePath* _Val)
	{
		return _Val;
	}

	internal unsafe static std.hm* ForwardHm(std.hm* _Arg)
	{
		return _Arg;
	}

	internal unsafe static std.ny** AddressOfStringListNode(std.ny** _Val)
	{
		return _Val;
	}

	internal unsafe static std.ny** ForwardStringListNode(std.ny** _Arg)
	{
		return _Arg;
	}

	internal unsafe static void DestroyStringListNodePointer(std.ny** _Obj)
	{
	}

	internal unsafe static std.oa** AddressOfEdgeListNode(std.oa** _Val)
	{
		return _Val;
	}

	internal unsafe static std.oa** ForwardEdgeListNode(std.oa** _Arg)
	{
		return _Arg;
	}

	internal unsafe static void DestroyEdgeListNodePointer(std.oa** _Obj)
	{
	}

	internal unsafe static std.oc** AddressOfMiuEventListNode(std.oc** _Val)
	{
		return _Val;
	}

	internal unsafe static std.oc** ForwardMiuEventListNode(std.oc** _Arg)
	{
		return _Arg;
	}

	internal unsafe static void DestroyMiuEventListNodePointer(std.oc** _Obj)
	{
	}

	/// <summary>
	/// Passes flags 0, so the FilePath is destroyed but its 32 bytes are not freed.
	/// </summary>
	internal unsafe static void DestroyFilePathObject(ScanLibNS.FilePath* _Obj)
	{
		DeleteFilePath(_Obj, 0u);
	}

	internal unsafe static std.kh* ForwardHolderH(std.kh* _Arg)
	{
		return _Arg;
	}

	internal unsafe static void* DeleteFilePath(ScanLibNS.FilePath* self, uint flags)
	{
		DestroyFilePath(self);
		if ((flags & 1u) != 0u)
		{
			delete((void*)self, 32uL);
		}
		return (void*)self;
	}

	/// <summary>
	/// Returns self untouched; the pointer is ignored. The two other ToAnyPointer overloads do the
	/// same.
	/// </summary>
	internal unsafe static boost.detail.sp_any_pointer* ToAnyPointer(boost.detail.sp_any_pointer* self, boost.jb* pointer)
	{
		return self;
	}

	/// <summary>
	/// Six AddErrorInfo overloads cover gj and gi targets with function, file and line values. Each
	/// forwards to the matching SetErrorInfo, which calls its own routine: fmy, fmz, fna, fnd, fne
	/// or fnf.
	/// </summary>
	internal unsafe static boost.exception_detail.gj* AddErrorInfo(boost.exception_detail.gj* x, boost.hn* v)
	{
		return SetErrorInfo(x, ForwardThrowFunction(v));
	}

	internal unsafe static boost.exception_detail.gj* AddErrorInfo(boost.exception_detail.gj* x, boost.ho* v)
	{
		return SetErrorInfo(x, ForwardThrowFile(v));
	}

	internal unsafe static boost.exception_detail.gj* AddErrorInfo(boost.exception_detail.gj* x, boost.hp* v)
	{
		return SetErrorInfo(x, ForwardThrowLine(v));
	}

	internal unsafe static boost.exception_detail.gi* AddErrorInfo(boost.exception_detail.gi* x, boost.hn* v)
	{
		return SetErrorInfo(x, ForwardThrowFunction(v));
	}

	internal unsafe static boost.exception_detail.gi* AddErrorInfo(boost.exception_detail.gi* x, boost.ho* v)
	{
		return SetErrorInfo(x, ForwardThrowFile(v));
	}

	internal unsafe static boost.exception_detail.gi* AddErrorInfo(boost.exception_detail.gi* x, boost.hp* v)
	{
		return SetErrorInfo(x, ForwardThrowLine(v));
	}

	/// <summary>
	/// Flags 0: the string is destroyed in place and the list node keeps ownership of its storage.
	/// </summary>
	internal unsafe static void DestroyStringListValue(std.qd* allocator, std.ep* _Ptr)
	{
		DeleteString(_Ptr, 0u);
	}

	internal unsafe static ScanLibNS.Edge* ForwardEdge(ScanLibNS.Edge* _Val)
	{
		return _Val;
	}

	/// <summary>
	/// Empty: an Edge needs no teardown when its node is released.
	/// </summary>
	internal unsafe static void DestroyEdgeListValue(std.qe* allocator, ScanLibNS.Edge* _Ptr)
	{
	}

	internal unsafe static ScanLibNS.MiuEvent* ForwardMiuEvent(ScanLibNS.MiuEvent* _Val)
	{
		return _Val;
	}

	/// <summary>
	/// Flags 0, so only epr runs and the node keeps its 96 bytes.
	/// </summary>
	internal unsafe static void DestroyMiuEventListValue(std.qf* allocator, ScanLibNS.MiuEvent* _Ptr)
	{
		DeleteMiuEvent(_Ptr, 0u);
	}

	/// <summary>
	/// Destroy-then-maybe-free pattern with fyh as destructor and a 32-byte string object.
	/// </summary>
	internal unsafe static void* DeleteString(std.ep* self, uint flags)
	{
		fyh(self);
		if ((flags & 1u) != 0u)
		{
			delete((void*)self, 32uL);
		}
		return (void*)self;
	}

	/// <summary>
	/// Destroy-then-maybe-free pattern with epr as destructor and 96 bytes.
	/// </summary>
	internal unsafe static void* DeleteMiuEvent(ScanLibNS.MiuEvent* self, uint flags)
	{
		epr(self);
		if ((flags & 1u) != 0u)
		{
			delete((void*)self, 96uL);
		}
		return (void*)self;
	}

	internal unsafe static boost.hn* ForwardThrowFunction(boost.hn* _Arg)
	{
		return _Arg;
	}

	internal unsafe static boost.exception_detail.gj* SetErrorInfo(boost.exception_detail.gj* x, boost.hn* v)
	{
		return fmy(x, ForwardThrowFunction(v));
	}

	internal unsafe static boost.ho* ForwardThrowFile(boost.ho* _Arg)
	{
		return _Arg;
	}

	internal unsafe static boost.exception_detail.gj* SetErrorInfo(boost.exception_detail.gj* x, boost.ho* v)
	{
		return fmz(x, ForwardThrowFile(v));
	}

	internal unsafe static boost.hp* ForwardThrowLine(boost.hp* _Arg)
	{
		return _Arg;
	}

	internal unsafe static boost.exception_detail.gj* SetErrorInfo(boost.exception_detail.gj* x, boost.hp* v)
	{
		return fna(x, ForwardThrowLine(v));
	}

	internal unsafe static boost.exception_detail.gi* SetErrorInfo(boost.exception_detail.gi* x, boost.hn* v)
	{
		return fnd(x, ForwardThrowFunction(v));
	}

	internal unsafe static boost.exception_detail.gi* SetErrorInfo(boost.exception_detail.gi* x, boost.ho* v)
	{
		return fne(x, ForwardThrowFile(v));
	}

	internal unsafe static boost.exception_detail.gi* SetErrorInfo(boost.exception_detail.gi* x, boost.hp* v)
	{
		return fnf(x, ForwardThrowLine(v));
	}

	/// <summary>
	/// Inserts at byte offset _Off through fmv, with the length taken from fxv.
	/// </summary>
	internal unsafe static std.ep* InsertCString(std.ep* self, ulong _Off, sbyte* _Ptr)
	{
		return fmv(self, _Off, _Ptr, ConvertLength(fxv(_Ptr)));
	}

	internal unsafe static boost.detail.sp_any_pointer* ToAnyPointer(boost.detail.sp_any_pointer* self, boost.exception_detail.gj* pointer)
	{
		return self;
	}

	internal unsafe static boost.detail.sp_any_pointer* ToAnyPointer(boost.detail.sp_any_pointer* self, boost.exception_detail.gi* pointer)
	{
		return self;
	}

	/// <summary>
	/// Every deleter query for zg and zh, and GetDeleter on _Ref_count_base, returns null whatever
	/// type is asked.
	/// </summary>
	internal unsafe static void* GetUntypedDeleter(boost.detail.zg* self)
	{
		void* result = null;
		return result;
	}

	internal unsafe static void* GetDeleter(boost.detail.zg* self, type_info* type)
	{
		void* result = null;
		return result;
	}

	internal unsafe static void* GetLocalDeleter(boost.detail.zg* self, type_info* type)
	{
		void* result = null;
		return result;
	}

	internal unsafe static void* GetUntypedDeleter(boost.detail.zh* self)
	{
		void* result = null;
		return result;
	}

	internal unsafe static void* GetDeleter(boost.detail.zh* self, type_info* type)
	{
		void* result = null;
		return result;
	}

	internal unsafe static void* GetLocalDeleter(boost.detail.zh* self, type_info* type)
	{
		void* result = null;
		return result;
	}

	/// <summary>
	/// Both CountedImpl overloads tear down through ejy on the object handled as sp_counted_base.
	/// </summary>
	internal unsafe static void DestroyCountedImpl(boost.detail.zg* self)
	{
		ejy((boost.detail.sp_counted_base*)self);
	}

	internal unsafe static void DestroyCountedImpl(boost.detail.zh* self)
	{
		ejy((boost.detail.sp_counted_base*)self);
	}

	internal unsafe static void* GetDeleter(std._Ref_count_base* self, type_info* type)
	{
		void* result = null;
		return result;
	}

	[System.Runtime.CompilerServices.SpecialName]
	internal unsafe static std.uu* CopyUu(std.uu* self, std.uu* other)
	{
		return self;
	}

	/// <summary>
	/// Domain, invalid-argument and length errors go through DestroyLogicError. Range, overflow and
	/// underflow errors go through DestroyRuntimeError. Both paths end in fxd.
	/// </summary>
	internal unsafe static void DestroyDomainError(std.domain_error* self)
	{
		DestroyLogicError((std.logic_error*)self);
	}

	internal unsafe static void DestroyInvalidArgument(std.invalid_argument* self)
	{
		DestroyLogicError((std.logic_error*)self);
	}

	internal unsafe static void DestroyLengthError(std.length_error* self)
	{
		DestroyLogicError((std.logic_error*)self);
	}

	internal unsafe static void DestroyRangeError(std.range_error* self)
	{
		DestroyRuntimeError((std.runtime_error*)self);
	}

	internal unsafe static void DestroyOverflowError(std.overflow_error* self)
	{
		DestroyRuntimeError((std.runtime_error*)self);
	}

	internal unsafe static void DestroyUnderflowError(std.underflow_error* self)
	{
		DestroyRuntimeError((std.runtime_error*)self);
	}

	internal unsafe static void DestroyBadTypeid(std.bad_typeid* self)
	{
		fxd((std.exception*)self);
	}

	internal unsafe static void DestroyRefCountBase(std._Ref_count_base* self)
	{
	}

	internal unsafe static std.qu* ForwardCharAllocator(std.qu* _Arg)
	{
		return _Arg;
	}

	/// <summary>
	/// The allocator argument is evaluated and discarded. Only fwn, which initialises the buffer,
	/// has effect.
	/// </summary>
	internal unsafe static std.aeq* ConstructStringPairFrom(std.aeq* self, std._One_then_variadic_args_t tag, std.qu* _Val1)
	{
		ForwardCharAllocator(_Val1);
		fwn((std.pw*)self);
		return self;
	}

	/// <summary>
	/// Always false.
	/// </summary>
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
	internal static bool IsConstantEvaluated()
	{
		return false;
	}

	/// <summary>
	/// Keeps nothing: no iterator ever records its container, which is why list pointers handed to
	/// it can be null.
	/// </summary>
	internal unsafe static void AdoptIterator(std._Iterator_base0* self, void* container)
	{
	}

	internal unsafe static std.pv* InitWideAllocator(std.pv* self)
	{
		return self;
	}

	/// <summary>
	/// InitWideAllocator does nothing, so fui on the buffer is the only real step.
	/// </summary>
	internal unsafe static std.afo* ConstructWideStringPair(std.afo* self, std._Zero_then_variadic_args_t tag)
	{
		InitWideAllocator((std.pv*)self);
		fui((std.rb*)self);
		return self;
	}

	/// <summary>
	/// long.MaxValue matches the limit WideCharBytes checks, since that count times 2 still fits in
	/// a ulong.
	/// </summary>
	internal unsafe static ulong WideAllocatorMaxSize(std.pv* allocator)
	{
		ulong result = 9223372036854775807uL;
		return result;
	}

	internal unsafe static std.pv* WideAllocatorFromPair(std.afo* self)
	{
		return (std.pv*)self;
	}

	internal unsafe static std.pv* GetWideStringAllocator(std.hm* self)
	{
		return WideAllocatorFromPair((std.afo*)self);
	}

	/// <summary>
	/// Two bytes per char. Counts above 9223372036854775807 go to fxg because doubling them would
	/// exceed a ulong.
	/// </summary>
	internal static ulong WideCharBytes(ulong _Count)
	{
		if (_Count > 9223372036854775807uL)
		{
			fxg();
		}
		return _Count * 2uL;
	}

	internal unsafe static char* AllocateWideChars(std.pv* self, ulong _Count)
	{
		return (char*)Allocate(WideCharBytes(_Count));
	}

	internal unsafe static char* AllocateWideCharsFor(std.pv* _Al, ulong* _Count)
	{
		return AllocateWideChars(_Al, (ulong)(*((long*)_Count)));
	}

	/// <summary>
	/// Temporarily adds one element so the buffer has room for capacity plus one, then restores the
	/// caller's value. Capacity 7 requests 8 chars, 16 bytes. DeallocateWideCapacity frees the same
	/// (7 + 1) * 2 bytes.
	/// </summary>
	internal unsafe static char* AllocateWideCapacity(std.pv* _Al, ulong* _Capacity)
	{
		*((long*)_Capacity) = *((long*)_Capacity) + 1L;
		char* result = null;
		result = AllocateWideCharsFor(_Al, _Capacity);
		*((long*)_Capacity) = *((long*)_Capacity) - 1L;
		return result;
	}

	internal unsafe static char** ForwardWidePointer(char** _Arg)
	{
		return _Arg;
	}

	internal unsafe static void ConstructWidePointer(char** _Obj, char** value)
	{
		*((long*)@new(8uL, (void*)AddressOfWidePointer(_Obj))) = *((long*)ForwardWidePointer(value));
	}

	internal unsafe static int GmTime(tm* _Tm, long* _Time)
	{
		return _gmtime64_s(_Tm, _Time);
	}

	internal unsafe static char* ForwardWideChars(char* _Ptr)
	{
		return _Ptr;
	}

	/// <summary>
	/// By default the string object's own bytes are the buffer. When fuw reports true, the first
	/// eight bytes hold a pointer, which is returned instead.
	/// </summary>
	internal unsafe static char* GetWideBufferPointer(std.rb* self)
	{
		char* result = (char*)self;
		if (fuw(self))
		{
			result = ForwardWideChars((char*)(*((long*)self)));
		}
		return result;
	}

	internal unsafe static char* GetWideStringData(std.hm* self)
	{
		return GetWideBufferPointer((std.rb*)self);
	}

	/// <summary>
	/// Hands the object's address to __ExceptionPtrDestroy.
	/// </summary>
	internal unsafe static void DestroyStdExceptionPtr(std.exception_ptr* self)
	{
		__ExceptionPtrDestroy((void*)self);
	}

	internal unsafe static void DestroyBadException(std.bad_exception* self)
	{
		fxd((std.exception*)self);
	}

	/// <summary>
	/// Shrinks through ftt when the new size is no larger. Otherwise it appends _Ch once per
	/// missing character.
	/// </summary>
	internal unsafe static void ResizeString(std.ep* self, ulong _New_size, sbyte _Ch)
	{
		ulong size = fts(self);
		if (_New_size <= size)
		{
			ftt(self, _New_size);
			return;
		}
		// Each pass appends one copy of _Ch through evn. Growing from 3 to 5 makes two calls.
		for (ulong i = size; i < _New_size; i++)
		{
			evn(self, &_Ch, 1uL);
		}
	}

	internal unsafe static void DestroyBadCast(std.bad_cast* self)
	{
		fxd((std.exception*)self);
	}

	/// <summary>
	/// End point shared by every logic_error chain: the exception base is torn down by fxd.
	/// </summary>
	internal unsafe static void DestroyLogicError(std.logic_error* self)
	{
		fxd((std.exception*)self);
	}

	internal unsafe static void DestroyOutOfRange(std.out_of_range* self)
	{
		DestroyLogicError((std.logic_error*)self);
	}

	internal unsafe static std.pv* ForwardWideAllocator(std.pv* _Arg)
	{
		return _Arg;
	}

	/// <summary>
	/// As with the narrow pair, the allocator argument has no effect and fui initialises the
	/// buffer.
	/// </summary>
	internal unsafe static std.afo* ConstructWideStringPairFrom(std.afo* self, std._One_then_variadic_args_t tag, std.pv* _Val1)
	{
		ForwardWideAllocator(_Val1);
		fui((std.rb*)self);
		return self;
	}

	internal unsafe static std.pv* MoveWideAllocator(std.pv* _Arg)
	{
		return _Arg;
	}

	internal unsafe static std.rb* ForwardWideBuffer(std.rb* _Val)
	{
		return _Val;
	}

	/// <summary>
	/// SwapProxy is empty, so no swapping takes place.
	/// </summary>
	internal unsafe static void SwapWideStringProxy(std.hm* self, std.hm* _Right)
	{
		SwapProxy((std._Container_base0*)self, (std._Container_base0*)_Right);
	}

	internal unsafe static char** AddressOfWidePointer(char** _Val)
	{
		return _Val;
	}

	internal unsafe static char** MoveWidePointer(char** _Arg)
	{
		return _Arg;
	}

	/// <summary>
	/// MoveWidePointer returns its argument, so this behaves the same as ConstructWidePointer.
	/// </summary>
	internal unsafe static void ConstructWidePointerMoved(char** _Obj, char** value)
	{
		*((long*)@new(8uL, (void*)AddressOfWidePointer(_Obj))) = *((long*)MoveWidePointer(value));
	}

	internal unsafe static void InitWideBuffer(std.rb* self)
	{
	}

	/// <summary>
	/// _Count is in characters, so memcpy receives twice as many bytes: 5 chars copy 10 bytes. The
	/// ranges must not overlap.
	/// </summary>
	internal unsafe static char* CopyWideChars(char* _First1, char* _First2, ulong _Count)
	{
		memcpy((void*)_First1, (void*)_First2, _Count * 2uL);
		return _First1;
	}

	/// <summary>
	/// Placement form: ignores the size and tag and returns _Where.
	/// </summary>
	internal unsafe static void* @new(ulong size, void* _Where, u.__clr_placement_new_t placement)
	{
		return _Where;
	}

	internal unsafe static void DestroyWideBufferUnion(std.rb._Bxty* self)
	{
	}

	/// <summary>
	/// Nothing is released here, since the union destructor is empty. Wide buffers are freed
	/// through DeallocateWideCapacity instead.
	/// </summary>
	internal unsafe static void DestroyWideBuffer(std.rb* self)
	{
		DestroyWideBufferUnion((std.rb._Bxty*)self);
	}

	internal unsafe static void DestroyWideStringPair(std.afo* self)
	{
		DestroyWideBuffer((std.rb*)self);
	}

	internal unsafe static std.pv* ConstWideAllocatorFromPair(std.afo* self)
	{
		return (std.pv*)self;
	}

	internal unsafe static std.pv* GetConstWideStringAllocator(std.hm* self)
	{
		return ConstWideAllocatorFromPair((std.afo*)self);
	}

	/// <summary>
	/// Frees _Count * 2 bytes through fyb, the same size AllocateWideChars requested.
	/// </summary>
	internal unsafe static void DeallocateWideChars(std.pv* self, char* _Ptr, ulong _Count)
	{
		fyb((void*)_Ptr, _Count * 2uL);
	}

	internal unsafe static void DeallocateWideCapacity(std.pv* _Al, char* _Old_ptr, ulong _Capacity)
	{
		DeallocateWideChars(_Al, _Old_ptr, _Capacity + 1uL);
	}

	internal unsafe static void DestroyWidePointer(char** _Obj)
	{
	}

	internal unsafe static void DestroyWideBufferPointer(std.rb._Bxty* self)
	{
		DestroyWidePointer((char**)self);
	}

	internal unsafe static void AssignWideChar(char* _Left, char* _Right)
	{
		*_Left = *_Right;
	}

	/// <summary>
	/// _Ch is sign-extended to int for memset, which keeps only its low byte, so -1 fills with
	/// 0xFF.
	/// </summary>
	internal unsafe static sbyte* FillChars(sbyte* _First, ulong _Count, sbyte _Ch)
	{
		return (sbyte*)memset(_First, (int)_Ch, _Count);
	}

	/// <summary>
	/// _N counts characters; the byte count passed to memcpy is _N * 2.
	/// </summary>
	internal unsafe static char* wmemcpy(char* _S1, char* _S2, ulong _N)
	{
		return (char*)memcpy(_S1, _S2, _N * 2uL);
	}

	/// <summary>
	/// Assigns fxv(_Ptr) bytes through the three-argument ftw.
	/// </summary>
	internal unsafe static std.ep* AssignCString(std.ep* self, sbyte* _Ptr)
	{
		return ftw(self, _Ptr, ConvertLength(fxv(_Ptr)));
	}

	/// <summary>
	/// Same rule as GetWideBufferPointer, using fyi: inline bytes unless the first eight bytes hold
	/// a heap pointer.
	/// </summary>
	internal unsafe static sbyte* GetBufferPointer(std.pw* self)
	{
		sbyte* result = (sbyte*)self;
		if (fyi(self))
		{
			result = ForwardChars((sbyte*)(*((long*)self)));
		}
		return result;
	}

	/// <summary>
	/// Uses memmove, so unlike CopyChars the source and destination may overlap.
	/// </summary>
	internal unsafe static sbyte* MoveChars(sbyte* _First1, sbyte* _First2, ulong _Count)
	{
		memmove(_First1, _First2, _Count);
		return _First1;
	}

	internal unsafe static std.qu* CopyCharAllocator(std.qu* self, std.qu* _Al)
	{
		return self;
	}

	internal unsafe static void DestroyRuntimeError(std.runtime_error* self)
	{
		fxd((std.exception*)self);
	}

	internal unsafe static void DestroySystemErrorBase(std._System_error* self)
	{
		DestroyRuntimeError((std.runtime_error*)self);
	}

	/// <summary>
	/// Chain: DestroySystemErrorBase, then DestroyRuntimeError, then fxd.
	/// </summary>
	internal unsafe static void DestroySystemError(std.system_error* self)
	{
		DestroySystemErrorBase((std._System_error*)self);
	}

	internal unsafe static std.qu* MoveCharAllocator(std.qu* _Arg)
	{
		return _Arg;
	}

	/// <summary>
	/// Like ConstructStringPairFrom: the moved allocator is discarded and only fwn runs.
	/// </summary>
	internal unsafe static std.aeq* ConstructStringPairMoved(std.aeq* self, std._One_then_variadic_args_t tag, std.qu* _Val1)
	{
		MoveCharAllocator(_Val1);
		fwn((std.pw*)self);
		return self;
	}

	internal unsafe static std.qu* SelectCharAllocator(std.qu* _Arg)
	{
		return _Arg;
	}

	internal unsafe static void AllocateProxy(std._Container_base0* self, std._Fake_allocator* allocator)
	{
	}

	internal unsafe static std.pw* ForwardStringBuffer(std.pw* _Val)
	{
		return _Val;
	}

	internal unsafe static void SwapProxy(std._Container_base0* self, std._Container_base0* other)
	{
	}

	internal unsafe static void SwapStringProxy(std.ep* self, std.ep* _Right)
	{
		SwapProxy((std._Container_base0*)self, (std._Container_base0*)_Right);
	}

	internal unsafe static sbyte** ForwardCharPointer(sbyte** _Arg)
	{
		return _Arg;
	}

	internal unsafe static void ConstructCharPointer(sbyte** _Obj, sbyte** value)
	{
		*((long*)@new(8uL, (void*)AddressOfCharPointer(_Obj))) = *((long*)ForwardCharPointer(value));
	}

	internal unsafe static void InitStringBuffer(std.pw* self)
	{
	}

	internal unsafe static std.qu* InitCharAllocator(std.qu* self)
	{
		return self;
	}

	/// <summary>
	/// InitCharAllocator does nothing; fwn sets up the buffer.
	/// </summary>
	internal unsafe static std.aeq* ConstructStringPair(std.aeq* self, std._Zero_then_variadic_args_t tag)
	{
		InitCharAllocator((std.qu*)self);
		fwn((std.pw*)self);
		return self;
	}

	internal unsafe static std._Fake_proxy_ptr_impl* ConstructFakeProxy(std._Fake_proxy_ptr_impl* self, std._Fake_allocator* allocator, std._Container_base0* container)
	{
		return self;
	}

	/// <summary>
	/// Narrow chars are one byte, so the limit is the whole ulong range.
	/// </summary>
	internal unsafe static ulong CharAllocatorMaxSize(std.qu* allocator)
	{
		ulong result = ulong.MaxValue;
		return result;
	}

	internal unsafe static std.qu* CharAllocatorFromPair(std.aeq* self)
	{
		return (std.qu*)self;
	}

	internal unsafe static std.qu* GetStringCharAllocator(std.ep* self)
	{
		return CharAllocatorFromPair((std.aeq*)self);
	}

	/// <summary>
	/// Returns a pointer to the larger value and, on a tie, _Left.
	/// </summary>
	internal unsafe static ulong* MaxSize(ulong* _Left, ulong* _Right)
	{
		ulong* result;
		if ((ulong)(*((long*)_Left)) < (ulong)(*((long*)_Right)))
		{
			result = _Right;
		}
		else
		{
			result = _Left;
		}
		return result;
	}

	/// <summary>
	/// Returns a pointer to the smaller value and, on a tie, _Left as well, so both helpers prefer
	/// the left argument.
	/// </summary>
	internal unsafe static ulong* MinSize(ulong* _Left, ulong* _Right)
	{
		ulong* result;
		if ((ulong)(*((long*)_Right)) < (ulong)(*((long*)_Left)))
		{
			result = _Right;
		}
		else
		{
			result = _Left;
		}
		return result;
	}

	internal static long MaxDifference()
	{
		return long.MaxValue;
	}

	/// <summary>
	/// Chain: DestroyBadAlloc, then fxd.
	/// </summary>
	internal unsafe static void DestroyBadArrayNewLength(std.bad_array_new_length* self)
	{
		DestroyBadAlloc((std.bad_alloc*)self);
	}

	internal unsafe static void DestroyBadAlloc(std.bad_alloc* self)
	{
		fxd((std.exception*)self);
	}

	internal unsafe static void* AllocateSmall(ulong _Bytes)
	{
		return @new(_Bytes);
	}

	/// <summary>
	/// Routes a request by size: 0 bytes yields null without any call, 4096 bytes or more go to
	/// fxh, and 1 to 4095 bytes go to AllocateSmall.
	/// </summary>
	internal unsafe static void* Allocate(ulong _Bytes)
	{
		void* result;
		// A zero count reaches here from every Allocate caller, so node, char and wide allocations
		// of 0 elements all return null.
		if (_Bytes == 0uL)
		{
			result = null;
		}
		else
		{
			// 4096 is the exact boundary: a 4096-byte request takes the fxh path and a 4095-byte
			// one does not.
			if (_Bytes >= 4096uL)
			{
				result = fxh(_Bytes);
			}
			else
			{
				result = AllocateSmall(_Bytes);
			}
		}
		return result;
	}

	/// <summary>
	/// One byte per char, so no overflow check is needed here.
	/// </summary>
	internal static ulong CharBytes(ulong _Count)
	{
		return _Count;
	}

	internal unsafe static sbyte* AllocateChars(std.qu* self, ulong _Count)
	{
		return (sbyte*)Allocate(CharBytes(_Count));
	}

	internal unsafe static sbyte* AllocateCharsFor(std.qu* _Al, ulong* _Count)
	{
		return AllocateChars(_Al, (ulong)(*((long*)_Count)));
	}

	/// <summary>
	/// Narrow version of AllocateWideCapacity: capacity 15 requests 16 bytes and is restored to 15.
	/// DeallocateCharCapacity frees 15 + 1 bytes to match.
	/// </summary>
	internal unsafe static sbyte* AllocateCharCapacity(std.qu* _Al, ulong* _Capacity)
	{
		*((long*)_Capacity) = *((long*)_Capacity) + 1L;
		sbyte* result = null;
		result = AllocateCharsFor(_Al, _Capacity);
		*((long*)_Capacity) = *((long*)_Capacity) - 1L;
		return result;
	}

	/// <summary>
	/// Placement form: returns _Where unchanged so callers can write straight into existing
	/// storage.
	/// </summary>
	internal unsafe static void* @new(ulong _Size, void* _Where)
	{
		return _Where;
	}

	internal unsafe static sbyte** AddressOfCharPointer(sbyte** _Val)
	{
		return _Val;
	}

	internal unsafe static sbyte** MoveCharPointer(sbyte** _Arg)
	{
		return _Arg;
	}

	internal unsafe static void ConstructCharPointerMoved(sbyte** _Obj, sbyte** value)
	{
		*((long*)@new(8uL, (void*)AddressOfCharPointer(_Obj))) = *((long*)MoveCharPointer(value));
	}

	/// <summary>
	/// Plain memcpy of _Count bytes; overlapping ranges need MoveChars.
	/// </summary>
	internal unsafe static sbyte* CopyChars(sbyte* _First1, sbyte* _First2, ulong _Count)
	{
		memcpy(_First1, _First2, _Count);
		return _First1;
	}

	internal unsafe static void DestroyFakeProxy(std._Fake_proxy_ptr_impl* self)
	{
	}

	/// <summary>
	/// Returns the length unchanged.
	/// </summary>
	internal static ulong ConvertLength(ulong _Len)
	{
		return _Len;
	}

	internal unsafe static void DestroyBufferUnion(std.pw._Bxty* self)
	{
	}

	/// <summary>
	/// Nothing is freed here; heap buffers are released through DeallocateCharCapacity.
	/// </summary>
	internal unsafe static void DestroyStringBuffer(std.pw* self)
	{
		DestroyBufferUnion((std.pw._Bxty*)self);
	}

	internal unsafe static void DestroyStringPair(std.aeq* self)
	{
		DestroyStringBuffer((std.pw*)self);
	}

	/// <summary>
	/// Empty: the Tidy helpers call it first, but it has no iterators to detach.
	/// </summary>
	internal unsafe static void OrphanAll(std._Container_base0* self)
	{
	}

	internal unsafe static std.qu* ConstCharAllocatorFromPair(std.aeq* self)
	{
		return (std.qu*)self;
	}

	internal unsafe static std.qu* GetStringAllocator(std.ep* self)
	{
		return ConstCharAllocatorFromPair((std.aeq*)self);
	}

	/// <summary>
	/// Frees exactly _Count bytes through fyb; the allocator is unused.
	/// </summary>
	internal unsafe static void DeallocateChars(std.qu* self, sbyte* _Ptr, ulong _Count)
	{
		fyb((void*)_Ptr, _Count);
	}

	internal unsafe static void DeallocateCharCapacity(std.qu* _Al, sbyte* _Old_ptr, ulong _Capacity)
	{
		DeallocateChars(_Al, _Old_ptr, _Capacity + 1uL);
	}

	internal unsafe static void DestroyCharPointer(sbyte** _Obj)
	{
	}

	internal unsafe static void DestroyBufferPointer(std.pw._Bxty* self)
	{
		DestroyCharPointer((sbyte**)self);
	}

	internal unsafe static void AssignChar(sbyte* _Left, sbyte* _Right)
	{
		*_Left = *_Right;
	}

	internal unsafe static sbyte* ForwardChars(sbyte* _Ptr)
	{
		return _Ptr;
	}

	/// <summary>
	/// Same logic as GetBufferPointer: the first eight bytes are read as a pointer only when fyi
	/// reports true.
	/// </summary>
	internal unsafe static sbyte* GetConstBufferPointer(std.pw* self)
	{
		sbyte* result = (sbyte*)self;
		if (fyi(self))
		{
			result = ForwardChars((sbyte*)(*((long*)self)));
		}
		return result;
	}

	internal unsafe static sbyte* GetCString(std.ep* self)
	{
		return GetConstBufferPointer((std.pw*)self);
	}

	internal unsafe static void* @new(ulong size, void* _Where, ad.__clr_placement_new_t placement)
	{
		return _Where;
	}

	internal unsafe static void DestroyBadVariantAccess(std.bad_variant_access* self)
	{
		fxd((std.exception*)self);
	}

	/// <summary>
	/// Copies the eight-byte base word.
	/// </summary>
	internal unsafe static std._Iterator_base12* CopyIteratorBase(std._Iterator_base12* self, std._Iterator_base12* _Right)
	{
		*((long*)self) = *((long*)_Right);
		return self;
	}

	internal unsafe static void DestroyStdBadWeakPtr(std.bad_weak_ptr* self)
	{
		fxd((std.exception*)self);
	}

	/// <summary>
	/// Hands the buffer to the caller and zeroes the field, so the caller takes over ownership from
	/// this holder.
	/// </summary>
	internal unsafe static sbyte* ReleaseMarshalBuffer(msclr.interop.details.aip* self)
	{
		sbyte* buffer = (sbyte*)(*((long*)self));
		*((long*)self) = 0L;
		return buffer;
	}

	internal unsafe static sbyte* GetMarshalBuffer(msclr.interop.details.aip* self)
	{
		return (sbyte*)(*((long*)self));
	}

	/// <summary>
	/// Passes whatever pointer is stored, zero after ReleaseMarshalBuffer, to DeleteArray. The
	/// field itself is not cleared.
	/// </summary>
	internal unsafe static void DestroyMarshalBuffer(msclr.interop.details.aip* self)
	{
		DeleteArray((void*)(*((long*)self)));
	}

	/// <summary>
	/// Allocates _size bytes through AllocateArray and stores the pointer in the first eight bytes.
	/// DestroyMarshalBuffer expects exactly this pairing.
	/// </summary>
	internal unsafe static msclr.interop.details.aip* ConstructMarshalBuffer(msclr.interop.details.aip* self, ulong _size)
	{
		sbyte* buffer = (sbyte*)AllocateArray(_size);
		*((long*)self) = (long)buffer;
		return self;
	}

	[System.Runtime.CompilerServices.SpecialName]
	internal unsafe static std.qu* InitCharAllocator(std.qu* self, std.qu* other)
	{
		return self;
	}

	[System.Runtime.CompilerServices.SpecialName]
	internal unsafe static std.pv* InitWideAllocator(std.pv* self, std.pv* other)
	{
		return self;
	}

	/// <summary>
	/// Always throws, keeping both the original failure and the one raised while cleaning up after
	/// it.
	/// </summary>
	internal static void ThrowNestedModuleLoadException(Exception innerException, Exception nestedException)
	{
		throw new d.ModuleLoadExceptionHandlerException("A nested exception occurred after the primary exception that caused the C++ module to fail to load.\n", innerException, nestedException);
	}

	/// <summary>
	/// Both ThrowModuleLoadException overloads always throw; this one has no inner exception.
	/// </summary>
	internal static void ThrowModuleLoadException(string errorMessage)
	{
		throw new d.ModuleLoadException(errorMessage);
	}

	internal static void ThrowModuleLoadException(string errorMessage, Exception innerException)
	{
		throw new d.ModuleLoadException(errorMessage, innerException);
	}

	/// <summary>
	/// Adds the handler to the shared uninitializer. InitializeUninitializer uses this to hook
	/// DomainUnload.
	/// </summary>
	internal static void RegisterModuleUninitializer(EventHandler handler)
	{
		d.ModuleUninitializer._ModuleUninitializer.AddHandler(handler);
	}

	/// <summary>
	/// Returns false when __scrt_native_dllmain_reason is 0 or 1 and true for every other value.
	/// </summary>
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
	internal static bool __scrt_is_safe_for_managed_code()
	{
		uint reason = __scrt_native_dllmain_reason;
		switch (reason)
		{
		case 0u:
		case 1u:
			return false;
		}
		return true;
	}

	/// <summary>
	/// Always returns 0. The GC.KeepAlive call has no effect on the result.
	/// </summary>
	[System.Security.SecuritySafeCritical]
	internal unsafe static int DefaultDomainCallback(void* cookie)
	{
		GC.KeepAlive(int.MaxValue);
		return 0;
	}

	/// <summary>
	/// True when fzg holds and eer is false, or when fzh holds, eex is false and the native startup
	/// state is still uninitialized.
	/// </summary>
	[System.Security.SecuritySafeCritical]
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
	internal static bool NeedsNativeCleanup()
	{
		int result;
		if ((fzg() && !eer) || (fzh() && !eex && __scrt_current_native_startup_state == __scrt_native_startup_state.uninitialized))
		{
			result = 1;
		}
		else
		{
			result = 0;
		}
		return result != 0;
	}

	/// <summary>
	/// Returns the eep flag.
	/// </summary>
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
	internal static bool IsNativeInitialized()
	{
		return eep;
	}

	internal static void ResetInitialized()
	{
		Initialized = 0;
	}

	internal static void ResetUninitialized()
	{
		Uninitialized = 0;
	}

	internal static void ResetIsDefaultDomain()
	{
		IsDefaultDomain = false;
	}

	internal static void ResetInitializedVtables()
	{
		InitializedVtables = d.Progress.NotStarted;
	}

	internal static void ResetInitializedNative()
	{
		InitializedNative = d.Progress.NotStarted;
	}

	internal static void ResetInitializedPerProcess()
	{
		InitializedPerProcess = d.Progress.NotStarted;
	}

	internal static void ResetInitializedPerAppDomain()
	{
		InitializedPerAppDomain = d.Progress.NotStarted;
	}

	/// <summary>
	/// Sets the failure message before calling fzk, so a failure inside fzk is reported with this
	/// default-domain text.
	/// </summary>
	[System.Security.SecuritySafeCritical]
	internal unsafe static void InitializeDefaultDomain(d.LanguageSupport* self)
	{
		SetHandleString((ajw*)self, "The C++ module failed to load while attempting to initialize the default appdomain.\n");
		fzk();
	}

	/// <summary>
	/// Sets the failure message first, then registers DomainUnload so that later unload events
	/// reach the teardown.
	/// </summary>
	[System.Security.SecurityCritical]
	[System.Diagnostics.DebuggerStepThrough]
	internal unsafe static void InitializeUninitializer(d.LanguageSupport* self)
	{
		SetHandleString((ajw*)self, "The C++ module failed to load during registration for the unload events.\n");
		RegisterModuleUninitializer(new EventHandler(DomainUnload));
	}

	/// <summary>
	/// Runs _app_exit_callback; DomainUnload and Cleanup both reach it.
	/// </summary>
	[System.Security.SecurityCritical]
	internal static void UninitializeAppDomain()
	{
		_app_exit_callback();
	}

	/// <summary>
	/// Runs _exit_callback and clears eer. When eeu is set, it also calls _cexit, marks native
	/// startup as uninitialized and clears eeu. Finally it clears eex and returns 0.
	/// </summary>
	[System.Security.SecurityCritical]
	internal unsafe static int UninitializeDefaultDomain(void* cookie)
	{
		_exit_callback();
		eer = false;
		if (eeu)
		{
			_cexit();
			__scrt_current_native_startup_state = __scrt_native_startup_state.uninitialized;
			eeu = false;
		}
		eex = false;
		return 0;
	}

	/// <summary>
	/// Runs domain teardown at most once, and only after Initialized has become nonzero.
	/// </summary>
	[System.Runtime.ConstrainedExecution.PrePrepareMethod]
	[System.Security.SecurityCritical]
	[System.Runtime.ConstrainedExecution.ReliabilityContract(System.Runtime.ConstrainedExecution.Consistency.WillNotCorruptState, System.Runtime.ConstrainedExecution.Cer.Success)]
	internal static void DomainUnload(object sender, EventArgs e)
	{
		// Exchange returns the old value, so only the caller that finds 0 proceeds; any later
		// event sees 1 and returns.
		if (Initialized != 0 && Interlocked.Exchange(ref Uninitialized, 1) == 0)
		{
			// The decrement comes before UninitializeAppDomain, and gab runs only when this domain
			// brought ees to 0. With two domains loaded, the first unload gives 1 and skips gab,
			// and the second gives 0 and runs it.
			bool lastDomain = Interlocked.Decrement(ref ees) == 0;
			UninitializeAppDomain();
			if (lastDomain) gab();
		}
	}

	/// <summary>
	/// Undoes the domain count raised by InitializeLanguageSupport, with the same order as
	/// DomainUnload.
	/// </summary>
	[System.Security.SecurityCritical]
	[System.Runtime.ConstrainedExecution.ReliabilityContract(System.Runtime.ConstrainedExecution.Consistency.WillNotCorruptState, System.Runtime.ConstrainedExecution.Cer.Success)]
	[System.Diagnostics.DebuggerStepThrough]
	internal unsafe static void Cleanup(d.LanguageSupport* self, Exception innerException)
	{
		try
		{
			bool lastDomain = Interlocked.Decrement(ref ees) == 0;
			UninitializeAppDomain();
			if (lastDomain) gab();
		}
		catch (Exception ex)
		{
			// A failure during cleanup is thrown as a nested exception that carries both the
			// original cause and the new one.
			ThrowNestedModuleLoadException(innerException, ex);
		}
		catch
		{
			ThrowNestedModuleLoadException(innerException, null);
		}
	}

	/// <summary>
	/// Allocates the GCHandle that later holds the current failure message.
	/// </summary>
	[System.Security.SecurityCritical]
	internal unsafe static d.LanguageSupport* ConstructLanguageSupport(d.LanguageSupport* self)
	{
		AllocateHandle((ajw*)self);
		return self;
	}

	/// <summary>
	/// Frees the message handle and zeroes it.
	/// </summary>
	[System.Security.SecurityCritical]
	internal unsafe static void DestroyLanguageSupport(d.LanguageSupport* self)
	{
		FreeHandle((ajw*)self);
	}

	/// <summary>
	/// Raises the shared domain count, then runs fzy. Any failure becomes a ModuleLoadException.
	/// </summary>
	[System.Diagnostics.DebuggerStepThrough]
	[System.Runtime.ConstrainedExecution.ReliabilityContract(System.Runtime.ConstrainedExecution.Consistency.WillNotCorruptState, System.Runtime.ConstrainedExecution.Cer.Success)]
	[System.Security.SecurityCritical]
	internal unsafe static void InitializeLanguageSupport(d.LanguageSupport* self)
	{
		// Records whether ees was incremented, so cleanup lowers the count only when it was
		// actually raised.
		bool domainCountRaised = false;
		// PrepareConstrainedRegions marks the following try as a constrained region in the .NET
		// Framework.
		RuntimeHelpers.PrepareConstrainedRegions();
		try
		{
			SetHandleString((ajw*)self, "The C++ module failed to load.\n");
			// The increment sits in the finally of an empty try, so within the constrained region
			// it runs to the end together with setting domainCountRaised.
			RuntimeHelpers.PrepareConstrainedRegions();
			try
			{
			}
			finally
			{
				Interlocked.Increment(ref ees);
				domainCountRaised = true;
			}
			// Any SetHandleString inside fzy replaces the message, so the report names the last
			// step that started.
			fzy(self);
		}
		catch (Exception ex)
		{
			// Cleanup runs only if the count was raised. If Cleanup itself fails, it throws the
			// nested exception and the throw below is not reached.
			if (domainCountRaised)
			{
				Cleanup(self, ex);
			}
			// The message is whatever the handle holds when the failure happens.
			ThrowModuleLoadException(GetHandleString((ajw*)self), ex);
		}
		catch
		{
			if (domainCountRaised)
			{
				Cleanup(self, null);
			}
			ThrowModuleLoadException(GetHandleString((ajw*)self), null);
		}
	}

	/// <summary>
	/// Reads the GCHandle from the first eight bytes and casts its target to string. That target
	/// must be a string or null.
	/// </summary>
	[System.Security.SecuritySafeCritical]
	internal unsafe static string GetHandleString(ajw* self)
	{
		IntPtr intPtr = new IntPtr((void*)(*((long*)self)));
		GCHandle gCHandle = (GCHandle)intPtr;
		return (string)gCHandle.Target;
	}

	/// <summary>
	/// Replaces the handle's target in place, keeping the same handle.
	/// </summary>
	[System.Security.SecurityCritical]
	[System.Diagnostics.DebuggerStepThrough]
	internal unsafe static ajw* SetHandleString(ajw* self, string t)
	{
		IntPtr intPtr = new IntPtr((void*)(*((long*)self)));
		GCHandle gCHandle = (GCHandle)intPtr;
		gCHandle.Target = t;
		return self;
	}

	/// <summary>
	/// Frees the handle and then zeroes the stored value, so the object no longer refers to the
	/// freed handle.
	/// </summary>
	[System.Diagnostics.DebuggerStepThrough]
	[System.Security.SecurityCritical]
	internal unsafe static void FreeHandle(ajw* self)
	{
		IntPtr intPtr = new IntPtr((void*)(*((long*)self)));
		GCHandle gCHandle = (GCHandle)intPtr;
		gCHandle.Free();
		*((long*)self) = 0L;
	}

	/// <summary>
	/// Allocates a normal GCHandle with a null target and stores its value in the first eight
	/// bytes.
	/// </summary>
	[System.Security.SecuritySafeCritical]
	[System.Diagnostics.DebuggerStepThrough]
	internal unsafe static ajw* AllocateHandle(ajw* self)
	{
		IntPtr intPtr = (IntPtr)GCHandle.Alloc(null);
		*((long*)self) = (long)intPtr.ToPointer();
		return self;
	}

	/// <summary>
	/// Widens the int count to ulong and forwards to the overload that takes a ulong count.
	/// </summary>
	[System.Security.SecurityCritical]
	[System.Runtime.ConstrainedExecution.ReliabilityContract(System.Runtime.ConstrainedExecution.Consistency.WillNotCorruptState, System.Runtime.ConstrainedExecution.Cer.Success)]
	internal unsafe static void __ehvec_dtor(void* ptr, ulong size, int count, delegate*<void*, void> destructor)
	{
		__ehvec_dtor(ptr, size, (ulong)count, destructor);
	}

	/// <summary>
	/// Returns the boxed GCHandle for AppDomainLockHandle, or null when no handle is stored.
	/// </summary>
	[System.Security.SecurityCritical]
	[System.Diagnostics.DebuggerStepThrough]
	internal unsafe static ValueType GetAppDomainLock()
	{
		if (AppDomainLockHandle != null)
		{
			IntPtr intPtr = new IntPtr(AppDomainLockHandle);
			return (ValueType)GCHandle.FromIntPtr(intPtr);
		}
		return null;
	}

	/// <summary>
	/// Clears AppDomainLockHandle first, then gives the new object to gao.
	/// </summary>
	[System.Diagnostics.DebuggerStepThrough]
	[System.Security.SecurityCritical]
	internal unsafe static void SetAppDomainLock(object value)
	{
		AppDomainLockHandle = null;
		gao(value);
	}

	/// <summary>
	/// The lock exists exactly when gap returns non-null.
	/// </summary>
	[System.Diagnostics.DebuggerStepThrough]
	[System.Security.SecurityCritical]
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
	internal static bool HasAppDomainLock()
	{
		int result;
		if (gap() == null)
		{
			result = 0;
		}
		else
		{
			result = 1;
		}
		return result != 0;
	}

	/// <summary>
	/// The first reference creates the lock object and restarts the count at 0, then every call
	/// adds one. Two calls on a fresh domain leave the count at 2.
	/// </summary>
	[System.Diagnostics.DebuggerStepThrough]
	[System.Security.SecurityCritical]
	internal static void AddAppDomainLockRef()
	{
		if (!HasAppDomainLock())
		{
			SetAppDomainLock(new object());
			AppDomainLockRefCount = 0;
		}
		AppDomainLockRefCount = AppDomainLockRefCount + 1;
	}

	/// <summary>
	/// Lowers the count and calls gaq when it reaches 0. Three adds followed by three removes reach
	/// gaq on the last remove.
	/// </summary>
	[System.Security.SecurityCritical]
	[System.Diagnostics.DebuggerStepThrough]
	internal static void RemoveAppDomainLockRef()
	{
		AppDomainLockRefCount = AppDomainLockRefCount - 1;
		if (AppDomainLockRefCount == 0)
		{
			gaq();
		}
	}

	/// <summary>
	/// Blocks on the lock object returned by gap; Monitor.Enter throws if that object is null.
	/// </summary>
	[System.Security.SecurityCritical]
	[System.Diagnostics.DebuggerStepThrough]
	internal static void EnterAppDomainLock()
	{
		Monitor.Enter(gap());
	}

	/// <summary>
	/// Must follow an EnterAppDomainLock on the same thread.
	/// </summary>
	[System.Diagnostics.DebuggerStepThrough]
	[System.Security.SecurityCritical]
	internal static void ExitAppDomainLock()
	{
		Monitor.Exit(gap());
	}

	/// <summary>
	/// Enters only when a lock exists and reports whether it did.
	/// </summary>
	[System.Diagnostics.DebuggerStepThrough]
	[System.Security.SecurityCritical]
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
	internal static bool TryEnterAppDomainLock()
	{
		bool result = false;
		if (HasAppDomainLock())
		{
			EnterAppDomainLock();
			result = true;
		}
		return result;
	}

	/// <summary>
	/// Exits only when a lock exists; callers pair it with a successful TryEnterAppDomainLock.
	/// </summary>
	[System.Diagnostics.DebuggerStepThrough]
	[System.Security.SecurityCritical]
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
	internal static bool TryExitAppDomainLock()
	{
		bool result = false;
		if (HasAppDomainLock())
		{
			ExitAppDomainLock();
			result = true;
		}
		return result;
	}

	/// <summary>
	/// Always adds a reference, then reports whether a lock now exists.
	/// </summary>
	[System.Diagnostics.DebuggerStepThrough]
	[System.Security.SecurityCritical]
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
	internal static bool InitAppDomainLock()
	{
		AddAppDomainLockRef();
		return HasAppDomainLock();
	}

	/// <summary>
	/// Drops one reference through RemoveAppDomainLockRef.
	/// </summary>
	[System.Security.SecurityCritical]
	[System.Diagnostics.DebuggerStepThrough]
	internal static void ReleaseAppDomainLock()
	{
		RemoveAppDomainLockRef();
	}

	/// <summary>
	/// Sets up the exit list named ehb and ehf and returns 1, or returns 0 when no app-domain lock
	/// could be set up.
	/// </summary>
	[System.Diagnostics.DebuggerStepThrough]
	[System.Security.SecurityCritical]
	internal unsafe static int _initatexit_m()
	{
		bool expected = true;
		int result = 0;
		if (InitAppDomainLock() == expected)
		{
			// 256 bytes hold 32 eight-byte entries, which is why the size is set to 32. The block
			// start is stored only in its EncodePointer form.
			IntPtr intPtr = Marshal.AllocHGlobal(256);
			ehb = (delegate*<void>*)EncodePointer(intPtr.ToPointer());
			ehf = ehb;
			ehc = 32uL;
			result = 1;
		}
		return result;
	}

	/// <summary>
	/// Same setup as _initatexit_m but into the app-domain fields. It returns 1 even when the lock
	/// check fails and nothing is allocated.
	/// </summary>
	[System.Security.SecurityCritical]
	[System.Diagnostics.DebuggerStepThrough]
	internal unsafe static int _initatexit_app_domain()
	{
		bool expected = true;
		if (InitAppDomainLock() == expected)
		{
			IntPtr intPtr = Marshal.AllocHGlobal(256);
			__onexitbegin_app_domain = (delegate*<void>*)EncodePointer(intPtr.ToPointer());
			__onexitend_app_domain = __onexitbegin_app_domain;
			__exit_list_size_app_domain = 32uL;
		}
		return 1;
	}

	/// <summary>
	/// Handle of the module containing d.ThisModule, the module ResolveMethodPointer resolves
	/// tokens against.
	/// </summary>
	[System.Diagnostics.DebuggerStepThrough]
	internal static ModuleHandle GetThisModuleHandle()
	{
		return typeof(d.ThisModule).Module.ModuleHandle;
	}

	/// <summary>
	/// Treats the function pointer's value as a metadata method token, resolves it within this
	/// module and returns the method's native entry pointer.
	/// </summary>
	[System.Diagnostics.DebuggerStepThrough]
	[System.Security.SecurityCritical]
	internal unsafe static delegate*<void*> ResolveMethodPointer(delegate*<void*> methodToken)
	{
		ModuleHandle moduleHandle = GetThisModuleHandle();
		// The cast keeps only the low 32 bits of the pointer value as the token.
		RuntimeMethodHandle runtimeMethodHandle = moduleHandle.ResolveMethodHandle((int)(nint)methodToken);
		IntPtr functionPointer = runtimeMethodHandle.GetFunctionPointer();
		return (delegate*<void*>)functionPointer.ToPointer();
	}
}
