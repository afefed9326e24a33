/*
 * Holds a raw pointer to a native ITeamcenterPasswordPresentationLogic and releases it through
 * ReleaseNativePointer, either from Dispose() or, when Dispose() never ran, from the finalizer.
 */
using System;
using Presentation;

namespace PcDmisViewModels
{
    public sealed partial class TeamcenterPasswordNativeContainer : IDisposable
    {
        private unsafe ITeamcenterPasswordPresentationLogic* nativePointer;

        /// <summary>
        /// Volatile so that IsDisposed called on another thread sees the flag that Dispose sets.
        /// </summary>
        private volatile bool isDisposed;

        public unsafe TeamcenterPasswordNativeContainer(ITeamcenterPasswordPresentationLogic* inNativePointer)
        {
            nativePointer = inNativePointer;
            isDisposed = false;
        }

        ~TeamcenterPasswordNativeContainer()
        {
            Dispose(false);
        }

        private void ReleaseIfNotDisposed()
        {
            if (!isDisposed)
            {
                // The flag is set before the release, so a second Dispose() call finds it set and
                // skips ReleaseNativePointer.
                isDisposed = true;
                ReleaseNativePointer();
            }
        }

        public unsafe ITeamcenterPasswordPresentationLogic* op_MemberSelection()
        {
            if (IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }

            return nativePointer;
        }

        /// <summary>
        /// A container built with a null pointer counts as disposed from the start, so
        /// op_MemberSelection and TryNotDisposed throw for it.
        /// </summary>
        public unsafe bool IsDisposed()
        {
            return isDisposed || nativePointer == null;
        }

        public void TryNotDisposed()
        {
            if (IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
        }

        public unsafe ITeamcenterPasswordPresentationLogic* GetPointer()
        {
            return nativePointer;
        }

        private void Dispose(bool disposing)
        {
            if (disposing)
            {
                ReleaseIfNotDisposed();
            }
            else
            {
                // The finalizer path calls ReleaseNativePointer without reading or setting
                // isDisposed; it runs only when Dispose() was never called, because Dispose()
                // suppresses finalization.
                ReleaseNativePointer();
            }
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }
    }
}
