/*
 * Owns one native presentation-logic pointer and guards its release. ReleaseOnce sets the volatile
 * isDisposed flag before calling ReleaseNativePointer, so repeated Dispose calls release only
 * once. op_MemberSelection and TryNotDisposed throw ObjectDisposedException once the flag is set
 * or the pointer is null. GetPointer returns the raw pointer with no check.
 */
using Presentation;
using System;

namespace PcDmisViewModels
{
    public sealed partial class AssociateCadElementsNativeContainer : IDisposable
    {
        private unsafe IAssociateCadElementsPresentationLogic* nativePointer;
        /// <summary>
        /// Volatile, so IsDisposed sees the latest write made on any thread.
        /// </summary>
        private volatile bool isDisposed;

        public unsafe AssociateCadElementsNativeContainer(IAssociateCadElementsPresentationLogic* inNativePointer)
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

        public unsafe IAssociateCadElementsPresentationLogic* op_MemberSelection()
        {
            if (IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
            return nativePointer;
        }

        /// <summary>
        /// A container built around a null pointer counts as disposed from the start.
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

        public unsafe IAssociateCadElementsPresentationLogic* GetPointer()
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
                // This path calls ReleaseNativePointer directly, without reading or setting
                // isDisposed.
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
