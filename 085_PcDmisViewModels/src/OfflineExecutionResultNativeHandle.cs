/*
 * Wraps a raw pointer to native offline execution-time result presentation logic and records
 * whether it has been released. op_MemberSelection and TryNotDisposed throw
 * ObjectDisposedException once the flag is set or the pointer is null. GetNativePointer skips that
 * check.
 */
using System;

namespace PcDmisViewModels
{
    public sealed partial class OfflineExecutionResultNativeHandle : IDisposable
    {

        public unsafe OfflineExecutionResultNativeHandle(Presentation.IOfflineExecutionTimeResultPresentationLogic* inNativePointer)
        {
            nativePointer = inNativePointer;
            isDisposed = false;
        }

        private void DisposeImpl()
        {
            if (!isDisposed)
            {
                // Marking the handle first means a repeated Dispose() finds the flag set and does
                // not call DisposeNativePointer again.
                isDisposed = true;

                DisposeNativePointer();
            }
        }

        public unsafe Presentation.IOfflineExecutionTimeResultPresentationLogic* op_MemberSelection()
        {
            if (IsDisposed())
                throw new ObjectDisposedException("NativeDisposableContainer<T>");

            return nativePointer;
        }

        public unsafe bool IsDisposed()
        {
            return isDisposed || nativePointer == null;
        }

        public void TryNotDisposed()
        {
            if (IsDisposed())
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
        }

        /// <summary>
        /// No disposed check here, so callers get the pointer even after release.
        /// </summary>
        public unsafe Presentation.IOfflineExecutionTimeResultPresentationLogic* GetNativePointer()
        {
            return nativePointer;
        }

        protected void Dispose(bool bDisposing)
        {
            if (bDisposing)
            {
                DisposeImpl();
            }
            else
            {
                // Unlike the true branch, this calls DisposeNativePointer directly and leaves
                // isDisposed unchanged.
                DisposeNativePointer();
            }
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }

        private unsafe Presentation.IOfflineExecutionTimeResultPresentationLogic* nativePointer;
        private volatile bool isDisposed;
    }
}
