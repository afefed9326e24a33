/*
 * Wraps one native OMPL-results logic pointer and controls its release. ReleaseOnce sets the
 * volatile isDisposed flag, then calls ReleaseNativePointer, so the disposing path releases only
 * once. op_MemberSelection and TryNotDisposed throw ObjectDisposedException when disposed or when
 * the pointer is null. GetPointer hands back the raw pointer without checking.
 */
using Presentation;
using System;

namespace PcDmisViewModels
{
    public sealed partial class AutoInsertMovesOmplResultsNativeContainer : IDisposable
    {
        private unsafe IAutoInsertMovesOmplResultsPresentationLogic* nativePointer;
        /// <summary>
        /// Volatile, so IsDisposed reads the latest value written by any thread.
        /// </summary>
        private volatile bool isDisposed;

        public unsafe AutoInsertMovesOmplResultsNativeContainer(IAutoInsertMovesOmplResultsPresentationLogic* inNativePointer)
        {
            nativePointer = inNativePointer;
            isDisposed = false;
        }

        private void ReleaseOnce()
        {
            if (!isDisposed)
            {
                // Setting the flag first turns a repeated Dispose into a no-op.
                isDisposed = true;
                ReleaseNativePointer();
            }
        }

        public unsafe IAutoInsertMovesOmplResultsPresentationLogic* op_MemberSelection()
        {
            if (IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
            return nativePointer;
        }

        public unsafe bool IsDisposed()
        {
            // A null pointer alone is enough to report the container as disposed.
            return isDisposed || nativePointer == null;
        }

        public void TryNotDisposed()
        {
            if (IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
        }

        public unsafe IAutoInsertMovesOmplResultsPresentationLogic* GetPointer()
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
                // Releases without consulting isDisposed.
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
