/*
 * Owns one native auto-wrist logic pointer and guards its release with a volatile flag. Dispose
 * calls ReleaseOnce, which sets isDisposed before calling ReleaseNativePointer, so only the first
 * Dispose releases. op_MemberSelection and TryNotDisposed throw ObjectDisposedException when the
 * flag is set or the pointer is null. GetPointer returns the pointer unchecked.
 */
using Presentation;
using System;

namespace PcDmisViewModels
{
    public sealed partial class AutoWristNativeContainer : IDisposable
    {
        private unsafe IAutoWristPresentationLogic* nativePointer;
        /// <summary>
        /// Volatile, so IsDisposed sees writes made on other threads.
        /// </summary>
        private volatile bool isDisposed;

        public unsafe AutoWristNativeContainer(IAutoWristPresentationLogic* inNativePointer)
        {
            nativePointer = inNativePointer;
            isDisposed = false;
        }

        private void ReleaseOnce()
        {
            if (!isDisposed)
            {
                isDisposed = true;
                ReleaseNativePointer();
            }
        }

        public unsafe IAutoWristPresentationLogic* op_MemberSelection()
        {
            if (IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
            return nativePointer;
        }

        public unsafe bool IsDisposed()
        {
            // A null pointer counts as disposed even if Dispose was never called.
            return isDisposed || nativePointer == null;
        }

        public void TryNotDisposed()
        {
            if (IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
        }

        /// <summary>
        /// No disposal check here, unlike op_MemberSelection.
        /// </summary>
        public unsafe IAutoWristPresentationLogic* GetPointer()
        {
            return nativePointer;
        }

        private void Dispose(bool disposing)
        {
            if (disposing)
            {
                ReleaseOnce();
            }
            else
            {
                // Non-disposing path: releases directly, ignoring isDisposed.
                ReleaseNativePointer();
            }
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }
    }
}
