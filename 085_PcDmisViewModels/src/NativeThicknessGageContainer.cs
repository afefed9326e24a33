/*
 * Wraps a raw pointer to the native thickness-gage presentation interface. Checked access goes
 * through op_MemberSelection or TryNotDisposed, which throw when the disposed flag is set or the
 * pointer is null. get bypasses that check. Dispose(true) releases through ReleaseOnce, which
 * marks the container disposed first so repeated calls release only once.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.ExceptionServices;
using System.Runtime.InteropServices;
using Presentation;

namespace PcDmisViewModels
{
	public sealed partial class NativeThicknessGageContainer : IDisposable
	{
		private unsafe IThicknessGagePresentationLogic* nativePointer;

		private volatile bool isDisposed;

		public unsafe NativeThicknessGageContainer(IThicknessGagePresentationLogic* inNativePointer)
		{
			this.nativePointer = inNativePointer;
			this.isDisposed = false;
		}

		private void ReleaseOnce()
		{
			if (!this.isDisposed)
			{
				// The flag is set before the release call, so ReleaseNative runs at most once
				// through this path even if it throws.
				this.isDisposed = true;
				this.ReleaseNative();
			}
		}

		[SpecialName]
		public unsafe IThicknessGagePresentationLogic* op_MemberSelection()
		{
			if (this.IsDisposed())
			{
				throw new ObjectDisposedException("NativeDisposableContainer<T>");
			}
			return this.nativePointer;
		}

		[return: MarshalAs(UnmanagedType.U1)]
		public unsafe bool IsDisposed()
		{
			int disposed;
			// This returns true for a null pointer as well as after disposal.
			if (!this.isDisposed && this.nativePointer != null)
			{
				disposed = 0;
			}
			else
			{
				disposed = 1;
			}
			return disposed != 0;
		}

		public void TryNotDisposed()
		{
			if (this.IsDisposed())
			{
				throw new ObjectDisposedException("NativeDisposableContainer<T>");
			}
		}

		public unsafe IThicknessGagePresentationLogic* @get()
		{
			return this.nativePointer;
		}

		[HandleProcessCorruptedStateExceptions]
		protected void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
		{
			if (disposing)
			{
				this.ReleaseOnce();
			}
			else
			{
				// With disposing false, ReleaseNative is called directly and the disposed flag is
				// neither checked nor set.
				this.ReleaseNative();
			}
		}

		public void Dispose()
		{
			this.Dispose(true);
			GC.SuppressFinalize(this);
			GC.KeepAlive(this);
		}
	}
}
