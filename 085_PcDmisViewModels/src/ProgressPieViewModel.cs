/*
 * Backs a progress-pie dialog: a container owns the native presentation-logic pointer, and a modal
 * view model exposes OK and Cancel commands, a ModalResult flag and a ProcessingStatus flag that
 * notifies its bindings. The view model reads the native pointer through getPresentationBase. On
 * disposal it releases resources, then the property-changed registration, then the container,
 * whose once-only guard stops a second managed destroy.
 */
using System;
using PcDmisShared;
using Presentation;
using Cannoli;
using System.Windows;

namespace PcDmisViewModels
{
    public sealed partial class ProgressPieNativeContainer : IDisposable
    {
        private unsafe IProgressPiePresentationLogic* nativePointer;
        private volatile bool isDisposed;

        public unsafe ProgressPieNativeContainer(IProgressPiePresentationLogic* inNativePointer)
        {
            this.nativePointer = inNativePointer;
            this.isDisposed = false;
        }
        ~ProgressPieNativeContainer()
        {
            // Finalizer path: it reaches manualDestroy without the flag check, which matters only
            // when Dispose() never ran, because Dispose() suppresses finalization.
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
        
        public unsafe IProgressPiePresentationLogic* op_MemberSelection()
        {
            if (this.IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
            return this.nativePointer;
        }
        
        public unsafe bool IsDisposed()
        {
            // True if either the flag is set or the pointer is null, so a container built around
            // null never passes TryNotDisposed.
            return isDisposed || nativePointer == null;
        }
        public void TryNotDisposed()
        {
            if (this.IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
        }
        /// <summary>
        /// Returns the stored pointer without checking for disposal, so getPresentationBase can
        /// receive null or a destroyed pointer.
        /// </summary>
        public unsafe IProgressPiePresentationLogic* GetNativePointer()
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
    /// <summary>
    /// Besides the hook interface, it implements IPcDmisModalViewModel, which ModalResult belongs
    /// to alongside CloseWindow.
    /// </summary>
    public class ProgressPieViewModel : ViewModelBase, IPcDmisViewModelWithHook, IPcDmisModalViewModel, IDisposable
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
       
        /// <summary>
        /// Read and written with no change notification, unlike ProcessingStatus.
        /// </summary>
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
        
        public virtual unsafe PcDmisPresentationLayerBase* getPresentationBase()
        {
            return (PcDmisPresentationLayerBase*)this.nativeLayer.GetNativePointer();
        }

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
                return this.cancelCommand;
            }
        }
        
        public virtual PcDmisShared.Commands.RelayCommand OkCommand
        {
            get
            {
                return this.okCommand;
            }
        }
       
        /// <summary>
        /// The setter raises ProcessingStatus on every assignment so that bound elements re-read
        /// it.
        /// </summary>
        public bool ProcessingStatus
        {
            
            get
            {
                return this.processingStatus;
            }
            
            set
            {
                this.processingStatus = value;
                base.RaisePropertyChanged("ProcessingStatus");
            }
        }

        private void onOk()
        {
        }

        public void ReleaseProgressPieResources()
        {
        }

        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
            {
                // Cleanup order is resources, then the registration, then the native container;
                // the finally blocks keep that last step running if an earlier one throws.
                try
                {
                    this.ReleaseProgressPieResources();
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
            // Sealed override of the base Dispose; cleanup is extended only through Dispose(bool).
            // KeepAlive keeps the view model reachable until the call returns.
            this.Dispose(true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }
        private readonly ProgressPieNativeContainer nativeLayer;
        private readonly NativePropertyChangedContainer propertyChangedRegister;
        private PcDmisShared.Commands.RelayCommand cancelCommand;
        private PcDmisShared.Commands.RelayCommand okCommand;
        private bool processingStatus;
        private Action closeWindow;
        private bool modalResult;
    }
}
