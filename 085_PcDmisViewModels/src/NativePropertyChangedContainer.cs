using System;

namespace PcDmisViewModels
{
    public sealed class NativePropertyChangedContainer : IDisposable
    {
        /// <summary>
        /// Owned native property-change handler. It is destroyed and then freed on release.
        /// </summary>
        private unsafe NativePropertyChangedEventHandler* nativePointer;
        private volatile bool isDisposed;

        public unsafe NativePropertyChangedContainer(NativePropertyChangedEventHandler* inNativePointer)
        {
            nativePointer = inNativePointer;
            isDisposed = false;
        }

        /// <summary>
        /// Builds an empty container that already counts as disposed, so op_MemberSelection throws
        /// and Dispose releases nothing.
        /// </summary>
        public unsafe NativePropertyChangedContainer()
        {
            isDisposed = true;
            nativePointer = null;
        }

        private void ReleaseOnce()
        {
            // Setting the flag first makes repeated Dispose calls no-ops.
            if (!isDisposed)
            {
                isDisposed = true;
                ReleaseNativePointer();
            }
        }

        private unsafe void ReleaseNativePointer()
        {
            // The handler is destroyed before its 16-byte block is freed, so the hook is torn down
            // while its memory is still valid.
            NativePropertyChangedEventHandler* pointer = nativePointer;
            if (pointer != null)
            {
#if NATIVE_HOST // left out: the native handler is destroyed and freed by the host's C++ runtime
                Module1.DestroyPropertyChangedEventHandler(pointer);
                Module1.delete((void*)pointer, 16UL);
#endif
            }
            // Clearing the pointer makes a second direct call do nothing.
            nativePointer = null;
        }

        public unsafe NativePropertyChangedEventHandler* op_MemberSelection()
        {
            if (IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
            return nativePointer;
        }

        public unsafe bool IsDisposed()
        {
            // True after release, or when the container never held a handler.
            return isDisposed || nativePointer == null;
        }

        public void TryNotDisposed()
        {
            if (IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
        }

        private void Dispose(bool disposing)
        {
            if (disposing)
            {
                ReleaseOnce();
            }
            else
            {
                ReleaseNativePointer();
            }
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
            // Keeps this object reachable until the native cleanup above has finished.
            GC.KeepAlive(this);
        }
    }
}
