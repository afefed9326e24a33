/*
 * Wraps a native machine-setup presentation-logic pointer so that managed code can reach it
 * through a guarded accessor and release it through Dispose. The guarded accessor throws once the
 * container is released or when the pointer is null.
 */
using PcDmisShared;
using PcDmisShared.Commands;
using System;
using System.Runtime.CompilerServices;
using System.Runtime.ExceptionServices;
using System.Runtime.InteropServices;

namespace PcDmisViewModels
{
    public sealed partial class MachineSetupNativeContainer : IDisposable
    {
        /// <summary>
        /// Constructor-supplied native pointer; a null value makes IsDisposed true from the start.
        /// </summary>
        private unsafe Presentation.IMachineSetupPresentationLogic* nativePointer;
        private volatile bool isDisposed;
        public unsafe MachineSetupNativeContainer(Presentation.IMachineSetupPresentationLogic* inNativePointer)
        {
            this.nativePointer = inNativePointer;
        }

        /// <summary>
        /// The flag is set before DeleteNativePointer, so only the first Dispose(true) deletes.
        /// </summary>
        private void ReleaseOnce()
        {
            if (!isDisposed)
            {
                isDisposed = true;
                DeleteNativePointer();
            }
        }

        /// <summary>
        /// Throws ObjectDisposedException when released or null; otherwise it returns the pointer.
        /// </summary>
        [SpecialName]
        public unsafe Presentation.IMachineSetupPresentationLogic* op_MemberSelection()
        {
            if (IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }

            return nativePointer;
        }

        [return: MarshalAs(UnmanagedType.U1)]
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

        /// <summary>
        /// Raw access with no disposal check.
        /// </summary>
        public unsafe Presentation.IMachineSetupPresentationLogic* GetMachineSetupPointer()
        {
            return nativePointer;
        }

        /// <summary>
        /// The disposing path is guarded by ReleaseOnce. The other path deletes directly without
        /// setting the flag.
        /// </summary>
        [HandleProcessCorruptedStateExceptions]
        protected void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
        {
            if (disposing)
            {
                ReleaseOnce();
                return;
            }
            DeleteNativePointer();
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }
    }
}
