/*
 * Wraps a native ignore-rotary-table presentation-logic pointer in a disposable container and
 * pairs it with a dialog view model that offers OK and Cancel commands and a CloseWindow delegate.
 * The container's guarded accessor refuses access once released or when the pointer is null. The
 * view model disposes its resources, its property-changed register and the container in that
 * order.
 */
using PcDmisShared;
using PcDmisShared.Commands;
using System;
using System.Runtime.CompilerServices;
using System.Runtime.ExceptionServices;
using System.Runtime.InteropServices;

namespace PcDmisViewModels
{
    public sealed partial class IgnoreRotaryTableNativeContainer : IDisposable
    {
        /// <summary>
        /// Native pointer from the constructor; null counts as already disposed.
        /// </summary>
        private unsafe Presentation.IIgnoreRotaryTablePresentationLogic* nativePointer;
        private volatile bool isDisposed;
        public unsafe IgnoreRotaryTableNativeContainer(Presentation.IIgnoreRotaryTablePresentationLogic* inNativePointer)
        {
            this.nativePointer = inNativePointer;
        }

        /// <summary>
        /// The flag is set first, so repeated Dispose(true) calls delete only once.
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
        /// Throws ObjectDisposedException when IsDisposed is true; otherwise it returns the
        /// pointer.
        /// </summary>
        [SpecialName]
        public unsafe Presentation.IIgnoreRotaryTablePresentationLogic* op_MemberSelection()
        {
            if (IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }

            return nativePointer;
        }

        /// <summary>
        /// One-byte bool: flag set or pointer null.
        /// </summary>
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
        /// Unguarded raw access that can return null.
        /// </summary>
        public unsafe Presentation.IIgnoreRotaryTablePresentationLogic* GetIgnoreRotaryTablePointer()
        {
            return nativePointer;
        }

        /// <summary>
        /// The disposing path goes through ReleaseOnce. The other path calls DeleteNativePointer
        /// directly and leaves the flag unchanged.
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

        /// <summary>
        /// KeepAlive keeps the instance reachable through Dispose(true).
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }
    }

    public class IgnoreRotaryTableViewModel : ViewModelBase, IPcDmisViewModelWithHook, IDisposable
    {
        readonly IgnoreRotaryTableNativeContainer nativeLayer;

        readonly NativePropertyChangedContainer propertyChangedRegister;

        private RelayCommand okCommand;

        private RelayCommand cancelCommand;

        private Action closeWindow;

        public virtual Action CloseWindow
        {
            get
            {
                return closeWindow;
            }
            set
            {
                closeWindow = value;
            }
        }

        /// <summary>
        /// Unchecked cast to the presentation-base pointer that bypasses the disposal guard.
        /// </summary>
        public virtual unsafe Presentation.PcDmisPresentationLayerBase* getPresentationBase()
        {
            Presentation.PcDmisPresentationLayerBase* result = (Presentation.PcDmisPresentationLayerBase*)nativeLayer.GetIgnoreRotaryTablePointer();
            return result;
        }

        /// <summary>
        /// Returns zero for every message.
        /// </summary>
        public virtual IntPtr hwndSourceHook(int msg, IntPtr wParam, IntPtr lParam)
        {
            IntPtr result = new IntPtr(0);
            GC.KeepAlive(this);
            return result;
        }

        public RelayCommand OkCommand
        {
            get
            {
                return this.okCommand;
            }
        }

        public virtual RelayCommand CancelCommand
        {
            get
            {
                return this.cancelCommand;
            }
        }

        public void ReleaseIgnoreRotaryTableResources()
        {
        }

        /// <summary>
        /// Each cleanup step sits in the finally of the previous one, so the container is disposed
        /// even if an earlier step throws. The last exception thrown propagates.
        /// </summary>
        [HandleProcessCorruptedStateExceptions]
        protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
        {
            if (disposing)
            {
                try
                {
                    ReleaseIgnoreRotaryTableResources();
                }
                finally
                {
                    try
                    {
                        propertyChangedRegister.Dispose();
                    }
                    finally
                    {
                       try
                        {
                            nativeLayer.Dispose();
                        }
                        finally
                        {
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Sealed; override Dispose(bool) to extend cleanup.
        /// </summary>
        public sealed override void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }
    }
}
