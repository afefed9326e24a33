/*
 * Wraps a raw pointer to native optimize-ask-for-tip presentation logic together with a volatile
 * release flag. op_MemberSelection and TryNotDisposed throw ObjectDisposedException once the
 * container counts as disposed. GetNativePointer returns the pointer with no check. Dispose() goes
 * through DisposeNativeOnce, so repeat Dispose() calls run ReleaseNative only once.
 */
using System;
using System.Runtime.ExceptionServices;
using System.Runtime.InteropServices;
using Presentation;

namespace PcDmisViewModels;

public sealed partial class OptimizeAskForTipNativeContainer : IDisposable
{
	private unsafe IOptimizeAskForTipPresentationLogic* nativePointer;

	private volatile bool isDisposed;

	public unsafe OptimizeAskForTipNativeContainer(IOptimizeAskForTipPresentationLogic* inNativePointer)
	{
		nativePointer = inNativePointer;
		isDisposed = false;
	}

    private void DisposeNativeOnce()
    {
        if (!isDisposed)
        {
            // Setting the flag first makes any repeat call skip ReleaseNative.
            isDisposed = true;
            ReleaseNative();
        }
    }

    public unsafe IOptimizeAskForTipPresentationLogic* op_MemberSelection()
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
		// A live container needs a clear flag and a non-null pointer. A null pointer passed to the
		// constructor therefore counts as already released.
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
		// The exception text names the generic container, not this type.
		if (IsDisposed())
		{
			throw new ObjectDisposedException("NativeDisposableContainer<T>");
		}
	}

	public unsafe IOptimizeAskForTipPresentationLogic* GetNativePointer()
	{
		return nativePointer;
	}

    [HandleProcessCorruptedStateExceptions]
    protected void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
    {
        if (disposing)
        {
            DisposeNativeOnce();
        }
        else
        {
            // This path calls ReleaseNative on every call and ignores the flag.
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
