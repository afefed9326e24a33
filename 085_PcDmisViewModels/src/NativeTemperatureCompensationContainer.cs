/*
 * Owns a raw pointer to a native temperature-compensation presentation interface and guards access
 * to it. op_MemberSelection and TryNotDisposed throw ObjectDisposedException once the container is
 * disposed or when the pointer is null, while get returns the pointer with no check. Dispose()
 * sets the disposed flag before calling ReleaseNative, so a second Dispose() does nothing.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.ExceptionServices;
using System.Runtime.InteropServices;
using Presentation;

namespace PcDmisViewModels
{
	public sealed partial class NativeTemperatureCompensationContainer : IDisposable
	{
		private unsafe ITemperatureCompensationExecutionLayerPresentationLogic* nativePointer;

		private volatile bool isDisposed;

		public unsafe NativeTemperatureCompensationContainer(ITemperatureCompensationExecutionLayerPresentationLogic* inNativePointer)
		{
			this.nativePointer = inNativePointer;
			this.isDisposed = false;
		}

		private void ReleaseOnce()
		{
			if (!this.isDisposed)
			{
				this.isDisposed = true;
				this.ReleaseNative();
			}
		}

		[SpecialName]
		public unsafe ITemperatureCompensationExecutionLayerPresentationLogic* op_MemberSelection()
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
			// A null pointer counts as disposed even if Dispose was never called.
			int disposed;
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

		/// <summary>
		/// Unlike op_MemberSelection, this does no disposed check and still returns the stored
		/// pointer after release.
		/// </summary>
		public unsafe ITemperatureCompensationExecutionLayerPresentationLogic* @get()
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
				// The disposing-false path calls ReleaseNative directly, without checking or
				// setting isDisposed.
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
