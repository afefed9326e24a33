/*
 * Owns a raw pointer to native OCR widget presentation logic and tracks whether it has been
 * released. A null pointer counts as disposed. In that state op_MemberSelection and TryNotDisposed
 * throw ObjectDisposedException, while GetNativePointer returns the pointer without checking.
 */
using System;

namespace PcDmisViewModels
{
    public sealed partial class OcrWidgetNativeHandle : IDisposable
    {
       
        public unsafe OcrWidgetNativeHandle(Presentation.IOCRWidgetPresentationLogic* inNativePointer)
        {
            nativePointer = inNativePointer;
            isDisposed = false;
        }

        private void DisposeImpl()
        {
            if (!isDisposed)
            {
                // The flag is set before DisposeNativePointer runs, so a second Dispose() finds it
                // set and skips the release.
                isDisposed = true;
                
                DisposeNativePointer();
            }
        }

        public unsafe Presentation.IOCRWidgetPresentationLogic* op_MemberSelection()
        {
            if (IsDisposed())
                throw new ObjectDisposedException("NativeDisposableContainer<T>");

            return nativePointer;
        }

        public unsafe bool IsDisposed()
        {
            // True for a null pointer as well, so a handle built around null behaves as already
            // disposed.
            return isDisposed || nativePointer == null;
        }

        public void TryNotDisposed()
        {
            if (IsDisposed())
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
        }

        public unsafe Presentation.IOCRWidgetPresentationLogic* GetNativePointer()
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
                // This path calls DisposeNativePointer directly and neither checks nor sets
                // isDisposed.
                DisposeNativePointer();
            }
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }

        private unsafe Presentation.IOCRWidgetPresentationLogic* nativePointer;
        private volatile bool isDisposed;
    }
}
