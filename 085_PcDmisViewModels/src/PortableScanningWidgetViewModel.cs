/*
 * Backs a portable-scanning widget: a disposable container holds the native presentation-logic
 * pointer, and the view model exposes RelayCommand properties and a profile list for binding. Each
 * command property returns only its backing field, so a binding that reads one before the field is
 * assigned gets null. Cancel flows from onCancel to onClose to the CloseWindow delegate. Disposal
 * releases widget resources, then the property-changed registration, then the native container,
 * and each later step runs even if an earlier one throws.
 */
using System;
using PcDmisShared;
using Presentation;
using Cannoli;
using System.Windows;
using System.Collections.ObjectModel;
using System.ComponentModel.Design;

namespace PcDmisViewModels
{
    public sealed partial class PortableScanningWidgetNativeContainer : IDisposable
    {
        private unsafe IPortableScanningWidgetPresentationLogic* nativePointer;
        /// <summary>
        /// Only autoDispose writes true; the constructor starts it at false.
        /// </summary>
        private volatile bool isDisposed;

        public unsafe PortableScanningWidgetNativeContainer(IPortableScanningWidgetPresentationLogic* inNativePointer)
        {
            this.nativePointer = inNativePointer;
            this.isDisposed = false;
        }
        ~PortableScanningWidgetNativeContainer()
        {
            this.Dispose(false);
        }
        private void autoDispose()
        {
            // Once-only guard: the first managed Dispose sets the flag and destroys, and later
            // calls see true and do nothing.
            if (!this.isDisposed)
            {
                this.isDisposed = true;
                this.manualDestroy();
            }
        }

        public unsafe IPortableScanningWidgetPresentationLogic* op_MemberSelection()
        {
            // Throws ObjectDisposedException when the flag is set or the pointer is null, so this
            // accessor never hands out a pointer the container regards as gone.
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
        /// <summary>
        /// Unlike op_MemberSelection, this skips the disposed check, so it can return null or a
        /// pointer after destruction; getPresentationBase reads through here.
        /// </summary>
        public unsafe IPortableScanningWidgetPresentationLogic* GetNativePointer()
        {
            return nativePointer;
        }
        #region Protected methods
        /// <summary>
        /// Dispose method.
        /// </summary>
        protected void Dispose(bool disposing)
        {
            // The managed path (true) goes through autoDispose's guard, while the finalizer path
            // (false) goes straight to manualDestroy.
            if (disposing)
            {
                this.autoDispose();
                return;
            }
            this.manualDestroy();
        }
        #endregion
        #region IDisposable
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
            // KeepAlive keeps the container reachable until after SuppressFinalize, so its
            // finalizer cannot start while Dispose is still running.
            GC.KeepAlive(this);
        }
        #endregion
    }
    public partial class PortableScanningWidgetViewModel : ViewModelBase, IPcDmisViewModelWithHook, IDisposable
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
            // Reinterprets the widget logic pointer as a PcDmisPresentationLayerBase pointer; no
            // disposed check applies because it goes through GetNativePointer.
            return (PcDmisPresentationLayerBase*)this.nativeLayer.GetNativePointer();
        }

        public virtual IntPtr hwndSourceHook(int msg, IntPtr wParam, IntPtr lParam)
        {
            IntPtr result = new IntPtr(0);
            GC.KeepAlive(this);
            return result;
        }
        
        public ObservableCollection<string> profilesCollection
        {
            get
            {
                return this.profile;
            }
            // Replaces the reference and raises no notification; items added to or removed from
            // the collection are reported by ObservableCollection itself.
            set
            {
                this.profile = value;
            }
        }
        
        public virtual PcDmisShared.Commands.RelayCommand CancelCommand
        {
            
            get
            {
                return this.cancelCommand;
            }
        }
        
        public int ButtonPixelSize
        {
            set
            {
            }
        }
        
        public int ImagePixelSize
        {
            set
            {
            }
        }
        
        public PcDmisShared.Commands.RelayCommand ExclusionPlane
        {
            get
            {
                return this.exclusionPlaneCommand;
            }
        }
        
        public bool ExclusionPlaneChecked
        {
            set
            {
            }
        }
    
        public PcDmisShared.Commands.RelayCommand ProfileChangedCommand
        {
            
            get
            {
                return this.profileChangedCommand;
            }
        }
        
        public PcDmisShared.Commands.RelayCommand DeleteLastScanPass
        {
            
            get
            {
                return this.deleteLastScanPassCommand;
            }
        }
      
        public bool IsMeshSupported
        {
            
            set
            {
            }
        }
        
        public bool IsScanningAsMesh
        {
            
            set
            {
            }
        }
        public PcDmisShared.Commands.RelayCommand GridMeshScanningQualityOnOff
        {
            
            get
            {
                return this.gridMeshScanningQualityOnOffCommand;
            }
        }

        public bool IsShowGridMeshQualityOn
        {
            
            set
            {
            }
        }

        public PcDmisShared.Commands.RelayCommand FinalizeMesh
        {
            
            get
            {
                return this.finalizeMeshCommand;
            }
        }

        public PcDmisShared.Commands.RelayCommand RegenerateMesh
        {
            
            get
            {
                return this.regenerateMeshCommand;
            }
        }
        
        public PcDmisShared.Commands.RelayCommand CreateGridMesh
        {
            
            get
            {
                return this.createGridMeshCommand;
            }
        }

        private void initializeProperties()
        {
            // Raises a change for ProfileIndex so that bindings re-read it.
            base.RaisePropertyChanged("ProfileIndex");
        }

        private void onCancel()
        {
            // Cancel and close share one path.
            this.onClose();
        }

        private void onClose()
        {
            // Invokes the delegate directly, so CloseWindow must be set before this runs, or a
            // NullReferenceException is thrown; KeepAlive holds the view model until the call
            // returns.
            this.CloseWindow();
            GC.KeepAlive(this);
        }

        public void ReleasePortableScanningResources()
        {
            
        }
        #region Destruction
        /// <summary>
        /// C# Dispose pattern.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
            {
                // Order: widget resources first, then the property-changed registration, then the
                // native container, with each inner step guarded by finally.
                try
                {
                    this.ReleasePortableScanningResources();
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
        /// <summary>
        /// C# Dispose pattern.
        /// </summary>
        public sealed override void Dispose()
        {
            // Sealed, so derived types can extend cleanup only by overriding Dispose(bool).
            this.Dispose(true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }
        #endregion
        private readonly PortableScanningWidgetNativeContainer nativeLayer;
        private readonly NativePropertyChangedContainer propertyChangedRegister;
        private PcDmisShared.Commands.RelayCommand cancelCommand;
        private PcDmisShared.Commands.RelayCommand exclusionPlaneCommand;
        private PcDmisShared.Commands.RelayCommand profileChangedCommand;
        private PcDmisShared.Commands.RelayCommand deleteLastScanPassCommand;
        private PcDmisShared.Commands.RelayCommand gridMeshScanningQualityOnOffCommand;
        private PcDmisShared.Commands.RelayCommand finalizeMeshCommand;
        private PcDmisShared.Commands.RelayCommand regenerateMeshCommand;
        private PcDmisShared.Commands.RelayCommand createGridMeshCommand;
        private Action closeWindow;
        private ObservableCollection<string> profile;
    }
}
