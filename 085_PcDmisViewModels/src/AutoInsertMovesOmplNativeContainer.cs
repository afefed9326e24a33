/*
 * Guards a single native OMPL auto-insert-moves logic pointer behind a dispose-once flag. Dispose
 * runs ReleaseOnce, which sets isDisposed and then calls ReleaseNativePointer, so later Dispose
 * calls do nothing. Accessors differ: op_MemberSelection throws ObjectDisposedException when the
 * flag is set or the pointer is null, but GetPointer returns the pointer unchecked.
 */
using Presentation;
using System;

namespace PcDmisViewModels
{
    public sealed partial class AutoInsertMovesOmplNativeContainer : IDisposable
    {
        private unsafe IAutoInsertMovesOmplPresentationLogic* nativePointer;
        /// <summary>
        /// Volatile, so every thread reading IsDisposed sees the current value.
        /// </summary>
        private volatile bool isDisposed;

        public unsafe AutoInsertMovesOmplNativeContainer(IAutoInsertMovesOmplPresentationLogic* inNativePointer)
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

        public unsafe IAutoInsertMovesOmplPresentationLogic* op_MemberSelection()
        {
            if (IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
            return nativePointer;
        }

        public unsafe bool IsDisposed()
        {
            // True both after release and when the container was built with a null pointer.
            return isDisposed || nativePointer == null;
        }

        /// <summary>
        /// Use before touching the native object; it throws instead of returning a flag.
        /// </summary>
        public void TryNotDisposed()
        {
            if (IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
        }

        public unsafe IAutoInsertMovesOmplPresentationLogic* GetPointer()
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
                // Called without the isDisposed guard, unlike the disposing path.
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
