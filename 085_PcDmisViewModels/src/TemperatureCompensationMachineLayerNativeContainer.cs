/*
 * Holds a raw pointer to a native ITemperatureCompensationMachineLayerPresentationLogic and ties
 * its release to ReleaseNativePointer. That release runs from Dispose(), or from the finalizer
 * when Dispose() was never called.
 */
using System;
using Presentation;

namespace PcDmisViewModels
{
    public sealed partial class TemperatureCompensationMachineLayerNativeContainer : IDisposable
    {
        private unsafe ITemperatureCompensationMachineLayerPresentationLogic* nativePointer;

        /// <summary>
        /// Volatile so a flag written by Dispose on one thread is visible to IsDisposed on another.
        /// </summary>
        private volatile bool isDisposed;

        public unsafe TemperatureCompensationMachineLayerNativeContainer(ITemperatureCompensationMachineLayerPresentationLogic* inNativePointer)
        {
            nativePointer = inNativePointer;
            isDisposed = false;
        }

        ~TemperatureCompensationMachineLayerNativeContainer()
        {
            Dispose(false);
        }

        private void ReleaseIfNotDisposed()
        {
            if (!isDisposed)
            {
                // Setting the flag first means repeated Dispose() calls release the pointer only
                // on the first call.
                isDisposed = true;
                ReleaseNativePointer();
            }
        }

        public unsafe ITemperatureCompensationMachineLayerPresentationLogic* op_MemberSelection()
        {
            if (IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }

            return nativePointer;
        }

        public unsafe bool IsDisposed()
        {
            // True when the flag is set or the pointer is null; a null pointer given to the
            // constructor therefore makes op_MemberSelection throw at once.
            return isDisposed || nativePointer == null;
        }

        public void TryNotDisposed()
        {
            if (IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
        }

        public unsafe ITemperatureCompensationMachineLayerPresentationLogic* GetPointer()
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
                // Reached only from the finalizer, which Dispose() suppresses, so this path runs
                // only when Dispose() never did; it does not consult isDisposed.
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
