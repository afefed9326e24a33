/*
 * Owns the native add-commands-list logic pointer used by the command-list dialog. Releases go
 * through ReleaseOnce, which sets the volatile isDisposed flag before calling
 * ReleaseNativePointer, so repeated Dispose calls release once. op_MemberSelection and
 * TryNotDisposed throw ObjectDisposedException after release or for a null pointer. GetPointer
 * returns the raw pointer without that check.
 */
using Presentation;
using System;

namespace PcDmisViewModels
{
    public sealed partial class NativeAddCommandsListContainer : IDisposable
    {
        private unsafe IAddCommandsListPresentationLogic* nativePointer;
        /// <summary>
        /// Volatile, so reads in IsDisposed see the latest write from any thread.
        /// </summary>
        private volatile bool isDisposed;

        public unsafe NativeAddCommandsListContainer(IAddCommandsListPresentationLogic* inNativePointer)
        {
            nativePointer = inNativePointer;
            isDisposed = false;
        }

        private void ReleaseOnce()
        {
            if (!isDisposed)
            {
                // Set before releasing so a second Dispose finds it true and skips the release.
                isDisposed = true;
                ReleaseNativePointer();
            }
        }

        public unsafe IAddCommandsListPresentationLogic* op_MemberSelection()
        {
            if (IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
            return nativePointer;
        }

        public unsafe bool IsDisposed()
        {
            // True after release, or when the container was built with a null pointer.
            return isDisposed || nativePointer == null;
        }

        public void TryNotDisposed()
        {
            if (IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
        }

        public unsafe IAddCommandsListPresentationLogic* GetPointer()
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
                // Calls the release directly, without reading or setting isDisposed.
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
