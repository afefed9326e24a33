/*
 * Backs a Rad2D window: a container owns the native presentation-logic pointer, and the view model
 * exposes Apply and Cancel commands, a notifying MainWindowVisible flag and the CloseWindow
 * delegate for bindings. Native access goes through getPresentationBase. Dispose runs the same
 * three-step cleanup as the other windows, guarded so the native container is disposed even if an
 * earlier step throws.
 */
using System;
using PcDmisShared;
using Presentation;
using Cannoli;
using System.Windows;

namespace PcDmisViewModels
{
    public sealed partial class Rad2DNativeContainer : IDisposable
    {
        private unsafe IRad2DPresentationLogic* nativePointer;
        /// <summary>
        /// Volatile so a flag written on one thread is seen by IsDisposed on another.
        /// </summary>
        private volatile bool isDisposed;

        public unsafe Rad2DNativeContainer(IRad2DPresentationLogic* inNativePointer)
        {
            this.nativePointer = inNativePointer;
            this.isDisposed = false;
        }
        ~Rad2DNativeContainer()
        {
            this.Dispose(false);
        }
        private void autoDispose()
        {
            if (!this.isDisposed)
            {
                this.isDisposed = true;
                // The flag is set before destroying, so a second Dispose() skips manualDestroy.
                this.manualDestroy();
            }
        }
        
        public unsafe IRad2DPresentationLogic* op_MemberSelection()
        {
            // Guarded accessor: it throws ObjectDisposedException after disposal or when the
            // pointer is null, unlike GetNativePointer.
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
        public unsafe IRad2DPresentationLogic* GetNativePointer()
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
            // Reached only from the finalizer, which runs only if Dispose() was never called, so
            // the native object is still destroyed exactly once.
            this.manualDestroy();
        }
        #region IDisposable
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
            // KeepAlive stops the finalizer from starting on this container before Dispose has
            // finished.
            GC.KeepAlive(this);
        }
        #endregion
    }
    public class Rad2DViewModel : ViewModelBase, IPcDmisViewModelWithHook, IDisposable
    {
        private readonly Rad2DNativeContainer nativeLayer;
        private readonly NativePropertyChangedContainer propertyChangedRegister;
        private bool mainWindowVisible;
        private PcDmisShared.Commands.RelayCommand okCommand;
        private PcDmisShared.Commands.RelayCommand cancelCommand;
        private Action closeWindow;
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
            // Casts the Rad2D logic pointer to the base presentation-layer pointer without a
            // disposed check.
            return (PcDmisPresentationLayerBase*)this.nativeLayer.GetNativePointer();
        }

        public virtual IntPtr hwndSourceHook(int msg, IntPtr wParam, IntPtr lParam)
        {
            IntPtr result = new IntPtr(0);
            GC.KeepAlive(this);
            return result;
        }
        
        /// <summary>
        /// Returns the okCommand field, so Apply in the view and okCommand in code are the same
        /// command object.
        /// </summary>
        public PcDmisShared.Commands.RelayCommand ApplyCommand
        {
            
            get
            {
                return this.okCommand;
            }
        }
        
        public virtual PcDmisShared.Commands.RelayCommand CancelCommand
        {
            
            get
            {
                return this.cancelCommand;
            }
        }

        public string RadDevColorString
        {
            set
            {
            }
        }
        
        public bool InEditMode
        {
            set
            {
            }
        }
        
        public bool MainWindowVisible
        {
            get
            {
                return this.mainWindowVisible;
            }
            set
            {
                // The field is written before the notification so that handlers reading
                // MainWindowVisible see the new value.
                this.mainWindowVisible = value;
                base.RaisePropertyChanged("MainWindowVisible");
            }
        }

        public void ReleaseRad2DResources()
        {
        }
        
        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
            {
                // Resources first, then the property-changed registration, then the native
                // container last, each reached through finally even if an earlier step throws.
                try
                {
                    this.ReleaseRad2DResources();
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
    }
}
