/*
 * Wraps a native similar-probe presentation-logic pointer in a disposable holder and exposes it
 * through a modal view model. The holder keeps a volatile disposed flag. A pointer counts as
 * unusable once that flag is set or the pointer is null. In that case the checked accessor throws
 * ObjectDisposedException, while GetNativePointer returns the raw value unchecked. The view model
 * hands the pointer out as the presentation base type and supplies a window-message hook. On
 * disposal it tears down its view resources, then its property-change registration, and finally
 * the native holder.
 */
using Cannoli;
using PcDmisShared;
using PcDmisShared.Commands;
using Presentation;
using System;
using System.Runtime.ExceptionServices;
using System.Windows.Interop;
#nullable enable
namespace PcDmisViewModels
{
    public sealed partial class SimilarProbeNativeHolder : IDisposable
    {
        unsafe private Presentation.ISimilarProbeComponentsPresentationLogic* nativePointer;
        /// <summary>
        /// Volatile so that a dispose on one thread is seen by IsDisposed checks on another thread
        /// without a cached value.
        /// </summary>
        private volatile bool isDisposed;
        unsafe public SimilarProbeNativeHolder( Presentation.ISimilarProbeComponentsPresentationLogic* inNativePointer)
        {
            this.nativePointer = inNativePointer;
            this.isDisposed = false;
        }
        unsafe private void DisposePvt()
        {
            // This guard makes a repeat Dispose a no-op. The flag is set before the release, so
            // ReleaseUnmanagedResources runs at most once through this path.
            if (!this.isDisposed)
            {
                this.isDisposed = true;
                this.ReleaseUnmanagedResources();
            }
        }
        unsafe public Presentation.ISimilarProbeComponentsPresentationLogic* op_MemberSelection()
        {
            if(this.IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
            return this.nativePointer;
        }
        unsafe public bool IsDisposed()
        {
            return this.isDisposed || this.nativePointer == null;
        }
        public void TryNotDisposed()
        {
            if (this.IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
        }
        unsafe public Presentation.ISimilarProbeComponentsPresentationLogic* GetNativePointer()
        {
            return this.nativePointer;
        }

        // Protected implementation of Dispose pattern.
        [HandleProcessCorruptedStateExceptions]
        protected void Dispose(bool disposing)
        {
            // With disposing false the release runs directly without touching the flag, so the
            // once-only guard in DisposePvt is bypassed.
            if(disposing)
            {
                this.DisposePvt();
            } else
            {
                this.ReleaseUnmanagedResources();
            }
        }
        public void Dispose()
        {
            // Dispose of the unmanaged resources
            this.Dispose(true);
            GC.SuppressFinalize(this);
            // Keeps this instance reachable until the dispose sequence above has finished.
            GC.KeepAlive(this);
        }
    }
}
namespace PcDmisViewModels.ShoppingCart
{
    public class SimilarProbeComponentsViewModel : ViewModelBase, IPcDmisViewModelWithHook, IPcDmisModalViewModel
    {
        
        private readonly SimilarProbeNativeHolder nativeLayer;
        
        private readonly NativePropertyChangedContainer propertyChangedRegister;
        
        private PcDmisShared.Commands.RelayCommand cancelCommand;
        
        private System.Action closeWindow;
        
        /// <summary>
        /// Action to close the window.
        /// </summary>
        public virtual System.Action CloseWindow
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
        
        private bool modalResult;
        public virtual bool ModalResult
        {
            get
            {
                return this.modalResult;
            }
            set
            {
                this.modalResult = value;
            }
        }

        unsafe public virtual PcDmisPresentationLayerBase* getPresentationBase()
        {
            // Reinterprets the native pointer as the shared presentation base. Unlike
            // op_MemberSelection this does no disposed check, so it can return null.
            return (PcDmisPresentationLayerBase*)this.nativeLayer.GetNativePointer();
        }
        public virtual RelayCommand CancelCommand
        {
            get
            {
                return this.cancelCommand;
            }
        }
        
        public virtual IntPtr hwndSourceHook(int msg, IntPtr wParam, IntPtr lParam)
        {
            // Returns zero for every message and does no handling of its own.
            IntPtr returnValue = IntPtr.Zero;
            GC.KeepAlive(this);
            return returnValue;
        }
        public void ReleaseViewResources()
        {
        }
        
        [HandleProcessCorruptedStateExceptions]
        protected virtual void Dispose(bool disposing)
        {
            if(disposing)
            {
                    // Nested finally blocks make each step run even if an earlier one throws. The
                    // native holder is disposed last, after the property-change registration.
                    try {
                        this.ReleaseViewResources();
                    } finally {
                        try {
                            ((IDisposable)this.propertyChangedRegister).Dispose();
                        } finally {
                            try {
                                ((IDisposable)this.nativeLayer).Dispose();
                            } finally {
                            }
                        }
                    }
            }
        }
        public sealed override void Dispose()
        {
            // Dispose of the unmanaged resources
            this.Dispose(true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }
    }
}
