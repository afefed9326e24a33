/*
 * Holds a raw pointer to native offline-execution-time presentation logic and a flag that records
 * its release. op_MemberSelection and TryNotDisposed throw ObjectDisposedException once the
 * container counts as disposed, but GetNativePointer returns the pointer unchecked. Dispose()
 * releases through DisposeNativeOnce.
 */
using System;
using System.Runtime.ExceptionServices;
using System.Runtime.InteropServices;
using Presentation;

namespace PcDmisViewModels;

public sealed partial class OfflineExecutionTimeNativeContainer : IDisposable
{
	private unsafe IOfflineExecutionTimePresentationLogic* nativePointer;

	/// <summary>
	/// Volatile, so a write on one thread is seen by reads on other threads.
	/// </summary>
	private volatile bool isDisposed;

	public unsafe OfflineExecutionTimeNativeContainer(IOfflineExecutionTimePresentationLogic* inNativePointer)
	{
		nativePointer = inNativePointer;
		isDisposed = false;
	}

    private void DisposeNativeOnce()
    {
        // The flag is set before ReleaseNative runs, so a repeat call, or one made during the
        // release, skips it.
        if (!isDisposed)
        {
            isDisposed = true;
            ReleaseNative();
        }
    }

    public unsafe IOfflineExecutionTimePresentationLogic* op_MemberSelection()
	{
		if (IsDisposed())
		{
			throw new ObjectDisposedException("NativeDisposableContainer<T>");
		}
		return nativePointer;
	}

	[return: MarshalAs(UnmanagedType.U1)]
	public unsafe bool IsDisposed()
	{
		int isDisposed;
		// Disposed means the flag is set or the pointer is null. For example, a container built
		// with a null pointer reads as disposed at once, and op_MemberSelection throws.
		if (!this.isDisposed && nativePointer != null)
		{
			isDisposed = 0;
			return isDisposed != 0;
		}
		isDisposed = 1;
		return isDisposed != 0;
	}

	public void TryNotDisposed()
	{
		if (IsDisposed())
		{
			throw new ObjectDisposedException("NativeDisposableContainer<T>");
		}
	}

	public unsafe IOfflineExecutionTimePresentationLogic* GetNativePointer()
	{
		return nativePointer;
	}

    /// <summary>
    /// The non-disposing branch calls ReleaseNative directly and neither checks nor sets the flag.
    /// </summary>
    [HandleProcessCorruptedStateExceptions]
    protected void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
    {
        if (disposing)
        {
            DisposeNativeOnce();
        }
        else
        {
            ReleaseNative();
        }
    }

    public void Dispose()
	{
		Dispose(disposing: true);
		GC.SuppressFinalize(this);
		GC.KeepAlive(this);
	}
}
