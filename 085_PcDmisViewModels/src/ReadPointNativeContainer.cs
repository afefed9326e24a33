/*
 * Wraps a native read-point presentation-logic pointer in a disposable container.
 * op_MemberSelection and TryNotDisposed throw ObjectDisposedException once it is disposed or when
 * the pointer is null. It also offers op_Inequality to compare the held pointer with another.
 */
using System;
using PcDmisShared;
using Presentation;
using Cannoli;
using System.Windows;

namespace PcDmisViewModels
{
    public sealed partial class ReadPointNativeContainer : IDisposable
    {
        private unsafe IReadPointPresentationLogic* nativePointer;
        private volatile bool isDisposed;

        public unsafe ReadPointNativeContainer(IReadPointPresentationLogic* inNativePointer)
        {
            this.nativePointer = inNativePointer;
            this.isDisposed = false;
        }
        ~ReadPointNativeContainer()
        {
            this.Dispose(false);
        }
        private void autoDispose()
        {
            if (!this.isDisposed)
            {
                this.isDisposed = true;
                this.manualDestroy();
            }
        }
        
        /// <summary>
        /// Compares addresses only and skips the disposed check, so it still works after disposal;
        /// for example, a container holding null returns false for a null argument.
        /// </summary>
        public unsafe bool op_Inequality(IReadPointPresentationLogic* other)
        {
            return nativePointer != other;
        }
       
        public unsafe IReadPointPresentationLogic* op_MemberSelection()
        {
            if (this.IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
            return this.nativePointer;
        }
       
        public unsafe bool IsDisposed()
        {
            return isDisposed || nativePointer == null;
        }
        public void TryNotDisposed()
        {
            if (this.IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
        }
        public unsafe IReadPointPresentationLogic* GetNativePointer()
        {
            return nativePointer;
        }
        
        protected void Dispose(bool disposing)
        {
            if (disposing)
            {
                this.autoDispose();
                return;
            }
            // Finalizer path: reached only if Dispose() never ran, because Dispose() suppresses
            // finalization.
            this.manualDestroy();
        }
        #region IDisposable
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }
        #endregion
    }
}
