/*
 * Wraps a native peek-window presentation-logic pointer in a disposable container and pairs it
 * with a view model that a window binds to. The view model reaches native code through the
 * container: getPresentationBase reads the raw pointer, and Dispose releases window resources,
 * then the property-changed registration, then the container. The container's isDisposed flag lets
 * only the first managed Dispose call reach manualDestroy. Dispose also suppresses the finalizer,
 * so the finalizer's own destroy runs only when Dispose was never called.
 */
using System;
using PcDmisShared;
using Presentation;
using Cannoli;
using System.Windows;

namespace PcDmisViewModels
{
    public sealed partial class PeekWindowNativeContainer : IDisposable
    {
        private unsafe IPeekWindowPresentationLogic* nativePointer;
        /// <summary>
        /// Volatile so a write made on one thread is seen by IsDisposed on another; IsDisposed also
        /// counts a null pointer as disposed.
        /// </summary>
        private volatile bool isDisposed;

        public unsafe PeekWindowNativeContainer(IPeekWindowPresentationLogic* inNativePointer)
        {
            this.nativePointer = inNativePointer;
            this.isDisposed = false;
        }
        ~PeekWindowNativeContainer()
        {
            this.Dispose(false);
        }
        private void autoDispose()
        {
            if (!this.isDisposed)
            {
                // Set before manualDestroy so that a repeated Dispose call sees true and returns
                // instead of destroying twice.
                this.isDisposed = true;
                this.manualDestroy();
            }
        }
        
        public unsafe IPeekWindowPresentationLogic* op_MemberSelection()
        {
            if (this.IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
            return this.nativePointer;
        }
        
        public unsafe bool IsDisposed()
        {
            // Example: a container built with a null pointer reports disposed from the start, so
            // op_MemberSelection and TryNotDisposed throw for it.
            return isDisposed || nativePointer == null;
        }
        public void TryNotDisposed()
        {
            if (this.IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
        }
        public unsafe IPeekWindowPresentationLogic* GetNativePointer()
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
            // Finalizer path with no flag check: Dispose() suppresses finalization, so this line
            // runs only when Dispose() was never called.
            this.manualDestroy();
        }
         public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }
    }
    
    public partial class PeekWindowViewModel : ViewModelBase, IPcDmisViewModelWithHook, IDisposable
    {
        public virtual Action CloseWindow
        {
            get
            {
                return this.closeWindow;
            }
            set
            {
                this.closeWindow = value;
            }
        }
        
        public virtual unsafe PcDmisPresentationLayerBase* getPresentationBase()
        {
            return (PcDmisPresentationLayerBase*)this.nativeLayer.GetNativePointer();
        }

        /// <summary>
        /// Returns zero for every message, ignoring msg, wParam and lParam; KeepAlive keeps the
        /// view model reachable until the hook returns.
        /// </summary>
        public virtual IntPtr hwndSourceHook(int msg, IntPtr wParam, IntPtr lParam)
        {
            IntPtr result = new IntPtr(0);
            GC.KeepAlive(this);
            return result;
        }
        
        public virtual PcDmisShared.Commands.RelayCommand CancelCommand
        {
            
            get
            {
                return null;
            }
        }
        
        public int LeftPosition
        {
            set
            {
            }
        }
        
        public bool IsNewSummaryMode
        {
            
            get
            {
                return true;
            }
        }

        public void ReleasePeekWindowResources()
        {
        }
        
        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
            {
                // The nested try/finally makes sure the native container is disposed last, even if
                // releasing resources or disposing the registration throws.
                try
                {
                    this.ReleasePeekWindowResources();
                }
                finally
                {
                    try
                    {
                        ((IDisposable)this.propertyChangedRegister).Dispose();
                    }
                    finally
                    {
                        ((IDisposable)this.nativeLayer).Dispose();
                    }
                }
            }
        }
        
        public sealed override void Dispose()
        {
            this.Dispose(true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }
        private readonly PeekWindowNativeContainer nativeLayer;
        private readonly NativePropertyChangedContainer propertyChangedRegister;
        private Action closeWindow;
    }
}
